' Lists and edits the xlink:href values of one SVG file. The constructor reads the file, keeps its
' text and path, and fills ListBox1 with one Hyper per link, holding the link's value and its
' start offset. Clicking PictureBox1 replaces the selected value by offset, rewrites the whole
' file and rescans it.
Imports System.IO
Partial Public Class edithyperlinks

    Public Sub New(ByVal svgpath As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Label1.Text = svgpath
        Try
            Dim sr As StreamReader = System.IO.File.OpenText(svgpath)
            Dim svgtext As String = sr.ReadToEnd()
            sr.Close()
            ' Kept before the scan, so the links listed before a failing one can still be edited.
            mypath = svgpath
            mysvg = svgtext
            Dim mypos As Integer = 0
            Do
                ' IndexOf returns -1 once no further attribute exists, which ends the loop.
                mypos = svgtext.IndexOf("xlink:href", mypos)
                If mypos > 0 Then
                    mypos = svgtext.IndexOf(""""c, mypos) + 1
                    ' For <a xlink:href="x.svg">, the name is found at 3 and the opening quote at
                    ' 14, so mypos is 15; the closing quote is at 20, giving a length of 5 and the
                    ' value "x.svg".
                    ListBox1.Items.Add(New Hyper(svgtext.Substring(mypos, svgtext.IndexOf(""""c, mypos + 1) - mypos), mypos))
                End If
            Loop Until mypos = -1
        Catch
            ' Items added before the failure stay in the list.
            MessageBox.Show("Error in finding hyperlinks", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' mypos is the offset of the value's first character, just past its opening quote; ToString
    ''' lets the list box show the URL.
    ''' </summary>
    Private Structure Hyper
        Public mystring As String
        Public mypos As Integer
        Public Overrides Function ToString() As String
            Return mystring
        End Function
        Public Sub New(ByVal thestring As String, ByVal pos As Integer)
            mystring = thestring
            mypos = pos
        End Sub
    End Structure


    Private mysvg As String
    Private mypath As String

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If ListBox1.SelectedIndex > -1 Then
            Dim sw As System.IO.StreamWriter
            ' SelectedItem is an Object, so mystring and mypos are reached by late binding.
            Dim newvalue As String = InputBox("New URL", "Change URL", ListBox1.SelectedItem.mystring)
            ' Cancel returns "", so the file is left alone.
            If newvalue = "" Then Exit Sub
            Dim first As String = mysvg.Substring(0, ListBox1.SelectedItem.mypos)
            ' first ends just before the value and second starts at its closing quote, so only the
            ' value is replaced; with "y.htm", x.svg becomes y.htm.
            Dim second As String = mysvg.Substring(mysvg.IndexOf(""""c, ListBox1.SelectedItem.mypos))
            mysvg = first + newvalue + second

            ' Open file, once the new text is made
            System.IO.File.Delete(mypath)
            sw = System.IO.File.CreateText(mypath)
            ' Add text
            sw.Write(mysvg)
            ' Close
            sw.Close()
            ' The list is rebuilt because every offset after the edited link shifts by the change
            ' in length; replacing 5 characters with 8 moves later offsets by 3.
            ListBox1.Items.Clear()
            Try
                Dim sr As StreamReader = System.IO.File.OpenText(mypath)
                Dim svgtext As String = sr.ReadToEnd()
                sr.Close()
                Dim mypos As Integer = 0
                Do
                    mypos = svgtext.IndexOf("xlink:href", mypos)
                    If mypos > 0 Then
                        mypos = svgtext.IndexOf(""""c, mypos) + 1
                        ListBox1.Items.Add(New Hyper(svgtext.Substring(mypos, svgtext.IndexOf(""""c, mypos + 1) - mypos), mypos))
                    End If
                Loop Until mypos = -1
            Catch
                MessageBox.Show("Error in finding hyperlinks", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
