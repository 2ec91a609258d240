Partial Class DCH
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents listFilters As System.Windows.Forms.CheckedListBox
    'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DCH))
    Me.Button1 = New System.Windows.Forms.Button
    Me.Button2 = New System.Windows.Forms.Button
    Me.Button3 = New System.Windows.Forms.Button
    Me.Button4 = New System.Windows.Forms.Button
    Me.Button5 = New System.Windows.Forms.Button
    Me.listFilters = New System.Windows.Forms.CheckedListBox
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
    Me.CheckBox5 = New System.Windows.Forms.CheckBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Button1
    '
    Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.Button1.Location = New System.Drawing.Point(312, 208)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(72, 24)
    Me.Button1.TabIndex = 1
    Me.Button1.Text = "OK"
    '
    'Button2
    '
    Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.Button2.Location = New System.Drawing.Point(392, 208)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(72, 24)
    Me.Button2.TabIndex = 2
    Me.Button2.Text = "Cancel"
    '
    'Button3
    '
    Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button3.ForeColor = System.Drawing.Color.White
    Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
    Me.Button3.Location = New System.Drawing.Point(408, 136)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(23, 25)
    Me.Button3.TabIndex = 4
    '
    'Button4
    '
    Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button4.ForeColor = System.Drawing.Color.White
    Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
    Me.Button4.Location = New System.Drawing.Point(376, 136)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(23, 25)
    Me.Button4.TabIndex = 3
    '
    'Button5
    '
    Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button5.ForeColor = System.Drawing.Color.White
    Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
    Me.Button5.Location = New System.Drawing.Point(344, 136)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(23, 25)
    Me.Button5.TabIndex = 2
    '
    'listFilters
    '
    Me.listFilters.Location = New System.Drawing.Point(16, 29)
    Me.listFilters.Name = "listFilters"
    Me.listFilters.Size = New System.Drawing.Size(424, 94)
    Me.listFilters.TabIndex = 1
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.Color.White
    Me.Panel1.Controls.Add(Me.LinkLabel1)
    Me.Panel1.Controls.Add(Me.CheckBox5)
    Me.Panel1.Controls.Add(Me.Label3)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Controls.Add(Me.Button5)
    Me.Panel1.Controls.Add(Me.Button3)
    Me.Panel1.Controls.Add(Me.Button4)
    Me.Panel1.Controls.Add(Me.listFilters)
    Me.Panel1.Location = New System.Drawing.Point(8, 8)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(456, 192)
    Me.Panel1.TabIndex = 0
    '
    'LinkLabel1
    '
    Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LinkLabel1.Location = New System.Drawing.Point(160, 160)
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.Size = New System.Drawing.Size(32, 16)
    Me.LinkLabel1.TabIndex = 7
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "&Edit"
    '
    'CheckBox5
    '
    Me.CheckBox5.Location = New System.Drawing.Point(16, 160)
    Me.CheckBox5.Name = "CheckBox5"
    Me.CheckBox5.Size = New System.Drawing.Size(136, 16)
    Me.CheckBox5.TabIndex = 6
    Me.CheckBox5.Text = "&Custom context menu"
    '
    'Label3
    '
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(16, 136)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(192, 16)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "Customizable Transformations:"
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(16, 8)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(160, 16)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "&User Transformations:"
    '
    'DCH
    '
    Me.AcceptButton = Me.Button1
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.Button2
    Me.ClientSize = New System.Drawing.Size(474, 248)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(480, 272)
    Me.Name = "DCH"
    Me.Text = "Output Transformations and Filters"
    Me.Panel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
