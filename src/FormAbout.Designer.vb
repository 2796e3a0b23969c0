Partial Class FormAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(272, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Load TIFF From Memory VB.NET Sample"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(104, 48)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 1
        Me.BtnOK.Text = "OK"
        '
        'FormAbout
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 80)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbout"
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class
