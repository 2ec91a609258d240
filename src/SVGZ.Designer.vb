Partial Class SVGZ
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

    Friend WithEvents ChkThreshold As System.Windows.Forms.CheckBox
    Friend WithEvents NumSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ChkThreshold = New System.Windows.Forms.CheckBox
        Me.NumSize = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.ChkDelete = New System.Windows.Forms.CheckBox
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        CType(Me.NumSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkThreshold
        '
        Me.ChkThreshold.Location = New System.Drawing.Point(16, 16)
        Me.ChkThreshold.Name = "ChkThreshold"
        Me.ChkThreshold.Size = New System.Drawing.Size(208, 24)
        Me.ChkThreshold.TabIndex = 0
        Me.ChkThreshold.Text = "Only compress files larger than"
        '
        'NumSize
        '
        Me.NumSize.Location = New System.Drawing.Point(224, 18)
        Me.NumSize.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumSize.Name = "NumSize"
        Me.NumSize.Size = New System.Drawing.Size(72, 20)
        Me.NumSize.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(300, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "KB"
        '
        'ChkDelete
        '
        Me.ChkDelete.Location = New System.Drawing.Point(16, 48)
        Me.ChkDelete.Name = "ChkDelete"
        Me.ChkDelete.Size = New System.Drawing.Size(264, 24)
        Me.ChkDelete.TabIndex = 3
        Me.ChkDelete.Text = "Delete the original SVG"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(160, 88)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(245, 88)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "Cancel"
        '
        'SVGZ
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(336, 126)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.ChkDelete)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumSize)
        Me.Controls.Add(Me.ChkThreshold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SVGZ"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SVGZ"
        CType(Me.NumSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
