Imports System.IO
Imports System.Xml

Public Class DCH
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    Dim myfiles() As String

    Private Sub DCH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadFilters()

        Dim MyConfig As New config(Path.Combine(Application.StartupPath, "config.xml"))
        ' Setting Checked to true raises CheckedChanged, which writes the same value back to the
        ' file.
        Me.CheckBox5.Checked = (MyConfig.GetValue("ApplyContext") = "true")
        ' This saves even though only reads happened, so opening the dialog creates config.xml
        ' with a LastEdit stamp.
        MyConfig.Complete()
    End Sub
    Private Sub loadFilters()
        If IO.Directory.Exists(Path.Combine(Application.StartupPath, "filters")) Then
            ' The pattern matches both .xsl and .xslt names. List order comes from the folder, not
            ' from the saved order.
            Me.myfiles = IO.Directory.GetFiles(Path.Combine(Application.StartupPath, "filters"), "*.xsl*")
            For i As Integer = 0 To Me.myfiles.Length - 1
                Me.listFilters.Items.Add(Path.GetFileName(Me.myfiles(i)))
            Next
            CheckConfig()
        Else
            Trace.WriteLine("Filters Folder did not exist, creating now")
            Try
                MessageBox.Show("Your filters directory did not exist.  Quick.SVG has created it at: " & IO.Directory.CreateDirectory(Path.Combine(Application.StartupPath, "filters")).FullName, "Filters", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The folder now exists, so this second call lists it.
                loadFilters()
            Catch
                Trace.WriteLine("Filters folder could not be created")
            End Try
        End If
    End Sub
    Private Sub CheckConfig()
        Dim MyConfig As New config(Path.Combine(Application.StartupPath, "config.xml"))
        Dim tmp As String = MyConfig.GetValue("ApplyFilters")
        MyConfig.Complete()

        For i As System.Int32 = 0 To Me.listFilters.Items.Count - 1
            ' Matching is by whole name against the saved list ("a.xsl;b.xslt;"), so a missing
            ' key checks nothing and a.xsl is not taken for a.xslt.
            If (";" & tmp).IndexOf(";" & Me.listFilters.Items(i).ToString & ";") <> -1 Then
                'tmp contains item.item(i)
                Me.listFilters.SetItemChecked(i, True)
            End If
        Next
    End Sub
    Private Sub SetConfig()
        'Set the config to apply the filters
        Dim tmp As String
        For i As System.Int32 = 0 To Me.listFilters.CheckedItems.Count - 1
            ' Names follow list order with a trailing semicolon, e.g. "a.xsl;b.xslt;", so the
            ' arrow buttons decide the saved order.
            tmp = tmp + (Me.listFilters.CheckedItems(i) & ";")
        Next
        Dim MyConfig As New config(Path.Combine(Application.StartupPath, "config.xml"))
        MyConfig.SetValue("ApplyFilters", tmp)
        MyConfig.Complete()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Filters are saved only here, so Cancel discards filter changes.
        SetConfig()
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim myform As New cmenu
        myform.ShowDialog()
        myform.Dispose()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If listFilters.SelectedIndex >= 0 AndAlso listFilters.SelectedIndex <> listFilters.Items.Count - 1 Then
            Dim tmp As Object = listFilters.SelectedItem
            Dim i As Integer = listFilters.SelectedIndex
            Dim ticked As Boolean = listFilters.GetItemChecked(i)
            ' Moving down: with [a,b,c] and b selected, inserting at 3 gives [a,b,c,b], then
            ' removing 1 gives [a,c,b]. The inserted copy gets the tick of the one removed.
            listFilters.Items.Insert(i + 2, tmp)
            listFilters.Items.RemoveAt(i)
            listFilters.SetItemChecked(i + 1, ticked)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If listFilters.SelectedIndex > 0 Then
            Dim tmp As Object = listFilters.SelectedItem
            Dim i As Integer = listFilters.SelectedIndex
            Dim ticked As Boolean = listFilters.GetItemChecked(i)
            ' Inserting above shifts the original to i + 1, which is then removed. The inserted
            ' copy gets the tick of the one removed.
            listFilters.Items.Insert(i - 1, tmp)
            listFilters.Items.RemoveAt(i + 1)
            listFilters.SetItemChecked(i - 1, ticked)
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Dim MyConfig As New config(Path.Combine(Application.StartupPath, "config.xml"))
        ' This is written at once, so Cancel does not undo it.
        MyConfig.SetValue("ApplyContext", IIf(Me.CheckBox5.Checked, "true", "false"))
        MyConfig.Complete()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
