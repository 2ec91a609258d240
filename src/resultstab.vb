Imports TD.SandDock
Public Class resultstab
    Public Sub New(ByVal mylist As ArrayList)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        addresults(mylist)
    End Sub

#Region "get results"
    Sub addresults(ByVal mylist As ArrayList)
        ListBox1.Items.AddRange(mylist.ToArray)
        ' InitializeComponent never adds ListBox1 to Controls; this line makes it show.
        ListBox1.Parent = Me
    End Sub
#End Region
End Class
