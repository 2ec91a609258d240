Partial Class activate
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Btn2ndCan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_1stCan As System.Windows.Forms.Button
    Friend WithEvents Btn_1stAct As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtData As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(activate))
        Me.Btn_1stCan = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Btn_1stAct = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn2ndCan = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtData = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_1stCan
        '
        Me.Btn_1stCan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_1stCan.Location = New System.Drawing.Point(400, 395)
        Me.Btn_1stCan.Name = "Btn_1stCan"
        Me.Btn_1stCan.Size = New System.Drawing.Size(104, 24)
        Me.Btn_1stCan.TabIndex = 5
        Me.Btn_1stCan.Text = "Cancel"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LinkLabel1.DisabledLinkColor = System.Drawing.Color.White
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(42, 10)
        Me.LinkLabel1.Location = New System.Drawing.Point(8, 408)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(264, 16)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "For alternate means of activation, please click here."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Btn_1stAct)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Btn2ndCan)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtData)
        Me.Panel1.Location = New System.Drawing.Point(8, 128)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 296)
        Me.Panel1.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Location = New System.Drawing.Point(280, 168)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 23)
        Me.Button2.TabIndex = 22
        Me.Button2.Text = "View Information"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(280, 104)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 23)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Send email"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(80, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(184, 23)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Just click the Activate button below."
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline)
        Me.Label6.Location = New System.Drawing.Point(48, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Via Web"
        '
        'Btn_1stAct
        '
        Me.Btn_1stAct.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_1stAct.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_1stAct.Location = New System.Drawing.Point(280, 40)
        Me.Btn_1stAct.Name = "Btn_1stAct"
        Me.Btn_1stAct.Size = New System.Drawing.Size(112, 24)
        Me.Btn_1stAct.TabIndex = 18
        Me.Btn_1stAct.Text = "Activate Online"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(264, 40)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Please provide or have ready your name, serial number, company name, postal code," & _
        " and machine code"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(80, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 24)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Call us at 1.800.555.0100. "
        '
        'LinkLabel2
        '
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(0, 10)
        Me.LinkLabel2.Location = New System.Drawing.Point(16, 264)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(344, 32)
        Me.LinkLabel2.TabIndex = 13
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Click here to enter the Activation code that you receive."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(48, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Via Phone"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(80, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 24)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Send an email to support@vendor.example."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(48, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Via E-Mail"
        '
        'Btn2ndCan
        '
        Me.Btn2ndCan.BackColor = System.Drawing.SystemColors.Control
        Me.Btn2ndCan.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn2ndCan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn2ndCan.Location = New System.Drawing.Point(392, 272)
        Me.Btn2ndCan.Name = "Btn2ndCan"
        Me.Btn2ndCan.Size = New System.Drawing.Size(104, 24)
        Me.Btn2ndCan.TabIndex = 6
        Me.Btn2ndCan.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "To Activate:"
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(280, 208)
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        Me.txtData.Size = New System.Drawing.Size(208, 48)
        Me.txtData.TabIndex = 8
        Me.txtData.Text = ""
        Me.txtData.Visible = False
        Me.txtData.WordWrap = False
        '
        'activate
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.Btn2ndCan
        Me.ClientSize = New System.Drawing.Size(514, 473)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Btn_1stCan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(520, 505)
        Me.MinimizeBox = False
        Me.Name = "activate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Quick.SVG 2005 - Activation Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
