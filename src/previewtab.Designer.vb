Partial Class previewtab
    Inherits TD.SandDock.DockControl

    'The control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents myview As AxSHDocVw.AxWebBrowser

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.myview = New AxSHDocVw.AxWebBrowser
        CType(Me.myview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'myview
        '
        Me.myview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myview.Location = New System.Drawing.Point(0, 0)
        Me.myview.Name = "myview"
        Me.myview.Size = New System.Drawing.Size(400, 300)
        Me.myview.TabIndex = 0
        '
        'previewtab
        '
        Me.Controls.Add(Me.myview)
        Me.Name = "previewtab"
        Me.Size = New System.Drawing.Size(400, 300)
        CType(Me.myview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
