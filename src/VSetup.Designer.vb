Partial Class VSetup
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumX As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumY As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumX = New System.Windows.Forms.NumericUpDown
        Me.NumY = New System.Windows.Forms.NumericUpDown
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        CType(Me.NumX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Width (pixels):"
        '
        'NumX
        '
        Me.NumX.Location = New System.Drawing.Point(120, 16)
        Me.NumX.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumX.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumX.Name = "NumX"
        Me.NumX.Size = New System.Drawing.Size(96, 20)
        Me.NumX.TabIndex = 1
        Me.NumX.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Height (pixels):"
        '
        'NumY
        '
        Me.NumY.Location = New System.Drawing.Point(120, 48)
        Me.NumY.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumY.Name = "NumY"
        Me.NumY.Size = New System.Drawing.Size(96, 20)
        Me.NumY.TabIndex = 3
        Me.NumY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(56, 88)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(141, 88)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "Cancel"
        '
        'VSetup
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(232, 126)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.NumY)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumX)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Viewport Translation"
        CType(Me.NumX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
