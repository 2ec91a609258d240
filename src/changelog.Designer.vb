Partial Class changelog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtOutput As System.Windows.Forms.TextBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnDownload As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(changelog))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TxtOutput = New System.Windows.Forms.TextBox
        Me.BtnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.BtnDownload = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.TxtOutput)
        Me.Panel1.Location = New System.Drawing.Point(16, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 328)
        Me.Panel1.TabIndex = 0
        '
        'TxtOutput
        '
        Me.TxtOutput.Location = New System.Drawing.Point(16, 16)
        Me.TxtOutput.Multiline = True
        Me.TxtOutput.Name = "TxtOutput"
        Me.TxtOutput.ReadOnly = True
        Me.TxtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtOutput.Size = New System.Drawing.Size(488, 304)
        Me.TxtOutput.TabIndex = 0
        Me.TxtOutput.Text = ""
        '
        'BtnClose
        '
        Me.BtnClose.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Location = New System.Drawing.Point(464, 384)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.TabIndex = 1
        Me.BtnClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "A new update is available for Quick.SVG 2005.  "
        '
        'BtnDownload
        '
        Me.BtnDownload.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnDownload.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnDownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDownload.Location = New System.Drawing.Point(224, 384)
        Me.BtnDownload.Name = "BtnDownload"
        Me.BtnDownload.Size = New System.Drawing.Size(104, 23)
        Me.BtnDownload.TabIndex = 3
        Me.BtnDownload.Text = "Goto Website"
        '
        'changelog
        '
        Me.AcceptButton = Me.BtnClose
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(552, 414)
        Me.Controls.Add(Me.BtnDownload)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(558, 446)
        Me.MinimizeBox = False
        Me.Name = "changelog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Log"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
