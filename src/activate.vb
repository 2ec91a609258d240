' Implements an activation dialog that ties a serial number to this machine through an RSA
' signature. LoadInfo reads the serial (PID) and a stored signature from the registry under
' ProgramKey, computes the machine code, and keeps the signature only if it verifies against the
' public key embedded as a resource. It holds the results in shared fields that the other handlers
' read. Activation either fetches a signature from a web service or accepts one typed in, checks
' it over the same four-line message, and writes it back under the hive where the serial was
' found. Closing the form without a signature exits the application unless it is shown modally.
Imports System.IO
Imports System.Text

Partial Public Class activate
    Inherits System.Windows.Forms.Form
    Const PRODUCTID As String = "25"
    ''' <summary>
    ''' Machine code from FileHelper.Generate_Machine, set in LoadInfo; it is part of the signed
    ''' message and of the support request text.
    ''' </summary>
    Private Shared _macCode As String
    Public Const ProgramKey As String = "SOFTWARE\TelveTia\Quick.SVG\2005"
    ''' <summary>
    ''' Hive in which a non-empty PID was found; it stays Nothing when neither hive has one, and
    ''' activation writes Sign back into it.
    ''' </summary>
    Public Shared _foundin As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' An empty value means not activated; OnClosing and both activation paths test for empty.
    ''' </summary>
    Friend Shared _sign As String = ""
    Private Shared _pid As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        LoadInfo()
    End Sub

    Private Sub Btn_1stCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_1stCan.Click
        Close()
    End Sub

    ''' <summary>
    ''' Being Shared, it fills the activation state without a form instance; the constructor also
    ''' calls it.
    ''' </summary>
    Public Shared Sub LoadInfo()
        Dim keys() As Microsoft.Win32.RegistryKey = {Microsoft.Win32.Registry.CurrentUser, _
            Microsoft.Win32.Registry.LocalMachine}
        ' CurrentUser is searched first, so a per-user PID wins. A key with an empty PID still
        ' overwrites _sign and _pid, and the search goes on.
        For Each p As Microsoft.Win32.RegistryKey In keys
            Dim act As Microsoft.Win32.RegistryKey = p.OpenSubKey(ProgramKey, False)
            If Not IsNothing(act) Then
                _sign = "" & (act.GetValue("Sign"))
                _pid = "" & (act.GetValue("PID"))
                act.Close()
                If Not (_pid = String.Empty) Then
                    _foundin = p
                    Exit For
                End If
            End If
        Next

        _macCode = FileHelper.Generate_Machine()
        Dim ms As New MemoryStream
        Dim sw As New StreamWriter(ms)
        ' The signed message is these four lines in this order. VerifySign and
        ' LinkLabel2_LinkClicked rebuild it and must stay byte-identical, including UTF-8 encoding
        ' and the Environment.NewLine line ends.
        sw.WriteLine(PRODUCTID)
        sw.WriteLine(_pid)
        sw.WriteLine(_macCode)
        sw.WriteLine("1")
        sw.Close()
        sw = Nothing
        ' MemoryStream.ToArray still returns the bytes after the stream is closed.
        ms.Close()

        Try
            Dim a As System.Reflection.Assembly = GetType(activate).Assembly
            ' A missing resource, a malformed key or a Sign that is not valid Base64 throws, and
            ' the Catch clears _sign.
            Dim str As IO.Stream = a.GetManifestResourceStream("VBCGM.telvetia.pub.xml")
            Dim sr As New IO.StreamReader(str)
            Dim pubkey As String = sr.ReadToEnd
            sr.Close()
            str.Close()

            Dim rsa As New System.Security.Cryptography.RSACryptoServiceProvider

            rsa.FromXmlString(pubkey)

            ' The signature is checked against the public key embedded in the assembly. A Sign
            ' that does not verify, or no key to check it with, is dropped, so the form treats
            ' the copy as not activated.
            If Not rsa.VerifyData(ms.ToArray, "SHA1", Convert.FromBase64String(_sign)) Then _
                _sign = ""
        Catch
            _sign = ""
        End Try

    End Sub

    Private Sub Btn_1stAct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_1stAct.Click
        ' The serial format is checked locally before any network call.
        If Not ValidateQSVG(_pid) = True Then
            MessageBox.Show("The Product Activation code that you supplied is invalid, please try again or contact TelveTia.", "Activation - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try

            Cursor = Cursors.WaitCursor
            'activate online
            Dim s As New VBCGM.telvetia.activatesvc.activate
            ' Whatever the service returns is checked locally, so a reply that does not verify is
            ' stored as empty.
            _sign = s.Activate(PRODUCTID, Application.ProductVersion, _pid, _macCode, "1")
            If Not VerifySign(_sign) Then _sign = ""


            ' This relies on LoadInfo having set _foundin; otherwise it throws and the general
            ' handler shows the message. An empty Sign is written too, replacing any older value.
            Dim key As Microsoft.Win32.RegistryKey = _foundin.CreateSubKey(ProgramKey)
            key.SetValue("Sign", _sign)
            key.Close()

            If Not _sign = "" Then
                MessageBox.Show("Congratulations! You have successfully activated your copy of Quick.SVG 2005.", "Activation Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Close()
            Else
                MessageBox.Show("Something Went Wrong. Please check your Internet connection and try again, or contact Telvetia.", "Activation - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch se As System.Web.Services.Protocols.SoapException
            Dim err As System.Web.Services.Protocols.SoapException
            err = se
            Dim txt As String = err.Message
            ' Keeps the first line, then the text after the first '>' and after the first ':'. For
            ' "SoapException: Server was unable to process request. ---> Invalid serial" this
            ' leaves "Invalid serial". A missing character gives IndexOf -1, so Substring(0) keeps
            ' the whole text.
            txt = txt.Split(vbCrLf)(0)
            txt = txt.Substring(txt.IndexOf(">"c) + 1)
            txt = txt.Substring(txt.IndexOf(":") + 1).Trim
            MessageBox.Show(txt, "Activation - Error", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Activation - Error", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Dropping these tab stops keeps the Tab key off the first-page controls while the panel
        ' is shown.
        Panel1.Visible = True
        Btn_1stAct.TabStop = False
        Btn_1stCan.TabStop = False
        LinkLabel1.TabStop = False
    End Sub

    Private Sub Btn2ndCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2ndCan.Click
        Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' InputBox returns an empty string on Cancel, which leaves _sign empty and the copy
        ' unactivated.
        _sign = InputBox("Please Enter the Activate Code that you received.", "Activation Code")
        If _sign = "" Then Exit Sub
        Dim ms As New MemoryStream
        Dim sw As New StreamWriter(ms)
        sw.WriteLine(PRODUCTID)
        sw.WriteLine(_pid)
        sw.WriteLine(_macCode)
        sw.WriteLine("1")
        sw.Close()
        sw = Nothing
        ms.Close()

        Try
            Dim a As System.Reflection.Assembly = GetType(activate).Assembly
            Dim str As IO.Stream = a.GetManifestResourceStream("VBCGM.telvetia.pub.xml")
            Dim sr As New IO.StreamReader(str)
            Dim pubkey As String = sr.ReadToEnd
            sr.Close()
            str.Close()

            Dim rsa As New System.Security.Cryptography.RSACryptoServiceProvider
            rsa.FromXmlString(pubkey)
            If Not rsa.VerifyData(ms.ToArray, "SHA1", _
                Convert.FromBase64String(_sign)) Then
                _sign = ""
            End If
        Catch
            _sign = ""
        End Try

        ' Unlike the online path, the registry is written only after the signature verifies.
        If Not _sign = "" Then
            Dim key As Microsoft.Win32.RegistryKey = _foundin.CreateSubKey(ProgramKey)
            key.SetValue("Sign", _sign)
            key.Close()
            MessageBox.Show("Activation Successful!", "Activation", MessageBoxButtons.OK)
            Close()
        Else
            MessageBox.Show("Activation failed, Please try again or contract Telvetia for help.", "Activation - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Returns False on any exception, such as a missing key resource or an input that is not
    ''' Base64.
    ''' </summary>
    Private Shared Function VerifySign(ByVal sign As String) As Boolean
        Try
            Dim ms As New MemoryStream
            Dim sw As New StreamWriter(ms)
            sw.WriteLine(PRODUCTID)
            sw.WriteLine(_pid)
            sw.WriteLine(_macCode)
            sw.WriteLine("1")
            sw.Close()
            ms.Close()

            Dim a As System.Reflection.Assembly = GetType(activate).Assembly
            Dim str As IO.Stream = a.GetManifestResourceStream("VBCGM.telvetia.pub.xml")
            Dim sr As New IO.StreamReader(str)
            Dim pubkey As String = sr.ReadToEnd
            sr.Close()
            str.Close()

            Dim rsa As New System.Security.Cryptography.RSACryptoServiceProvider
            rsa.FromXmlString(pubkey)
            Return rsa.VerifyData(ms.ToArray, "SHA1", Convert.FromBase64String(sign))
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expects dash-separated groups: "025", at least three uppercase letters, a number from 100 to
    ''' 999 and one from 1000 to 9999. Too few groups, short letter groups or non-numeric parts
    ''' throw and return False.
    ''' </summary>
    Public Function ValidateQSVG(ByVal s As String) As Boolean
        Try
            Dim a, b, c, d As Char
            Dim f() As String = s.Split("-")
            Dim e, x As Integer
            ' This compares with "025" as text, while PRODUCTID is "25".
            If Not f(0) = "025" Then Return False
            e = Integer.Parse(f(2))
            x = Integer.Parse(f(3))
            a = f(1)(0)
            b = f(1)(1)
            c = f(1)(2)
            If e < 100 OrElse x < 1000 OrElse e > 999 OrElse x > 9999 Then Return False
            ' Codes 65 to 90 are uppercase A to Z, so the first letter may be any uppercase letter
            ' except code 66.
            If a = Convert.ToChar(66) Then Return False
            If a < Convert.ToChar(65) Or a > Convert.ToChar(90) Or b < Convert.ToChar(65) Or b > Convert.ToChar(90) Or c < Convert.ToChar(65) Or c > Convert.ToChar(90) Then Return False
            d = (Convert.ToChar((e * 32 + x) Mod 24 + 65))
            If d = "I"c Then
                d = "Y"c
            ElseIf d = "O"c Then
                d = "Z"c
            End If
            Return f(1)(2) = d
        Catch
            Return False
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sb As New StringBuilder
        ' The body is percent-encoded for the mailto URL, where %20 is a space and %0D%0A a line
        ' break.
        sb.Append("S/N:%20").Append(_pid).Append("%0D%0A")
        sb.Append("Request%20String:%20").Append(_macCode).Append("%0D%0A")
        ' The URL is quoted so xdg-open receives it as one argument; this needs a desktop where
        ' that command exists.
        System.Diagnostics.Process.Start("xdg-open", """mailto:support@vendor.example?Subject=activation&Body=" + sb.ToString + """")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Shows the same serial and machine code that Button1_Click puts in the mail body.
        txtData.Text = "S/N: " + _pid + vbCrLf
        txtData.Text += "Request String: " + _macCode + vbCrLf
        txtData.Visible = True
    End Sub

    ''' <summary>
    ''' Set once the application exit has begun.
    ''' </summary>
    Private _exiting As Boolean = False

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closing the form without a verified Sign ends the whole application. Shown as a dialog,
        ' it only closes and its caller ends the program, since under Mono Application.Exit inside
        ' a modal loop leaves Application.Run waiting. Mono's Application.Exit closes this form
        ' again, so the exit is started only once.
        If _sign = "" AndAlso Not _exiting AndAlso Not Modal Then
            _exiting = True
            Application.Exit()
        End If
    End Sub

End Class
