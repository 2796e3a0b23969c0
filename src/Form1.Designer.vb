Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents BtnAbout As System.Windows.Forms.Button
    Friend WithEvents BIDisp As AxBIDISPLib.AxBIDisp

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.label1 = New System.Windows.Forms.Label()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BtnAbout = New System.Windows.Forms.Button()
        Me.BIDisp = New AxBIDISPLib.AxBIDisp()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BIDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(56, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(464, 56)
        Me.label1.TabIndex = 6
        Me.label1.Text = resources.GetString("label1.Text")
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox1.TabIndex = 5
        Me.pictureBox1.TabStop = False
        '
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(8, 504)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(144, 23)
        Me.BtnLoad.TabIndex = 9
        Me.BtnLoad.Text = "&Load TIFF From Memory"
        '
        'BtnExit
        '
        Me.BtnExit.Location = New System.Drawing.Point(448, 504)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(75, 23)
        Me.BtnExit.TabIndex = 8
        Me.BtnExit.Text = "&Exit"
        '
        'BtnAbout
        '
        Me.BtnAbout.Location = New System.Drawing.Point(360, 504)
        Me.BtnAbout.Name = "BtnAbout"
        Me.BtnAbout.Size = New System.Drawing.Size(75, 23)
        Me.BtnAbout.TabIndex = 7
        Me.BtnAbout.Text = "&About"
        '
        'BIDisp
        '
        Me.BIDisp.Location = New System.Drawing.Point(8, 72)
        Me.BIDisp.Name = "BIDisp"
        Me.BIDisp.OcxState = CType(resources.GetObject("BIDisp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.BIDisp.Size = New System.Drawing.Size(512, 416)
        Me.BIDisp.TabIndex = 10
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(530, 533)
        Me.Controls.Add(Me.BIDisp)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnAbout)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Load TIFF From Memory VB.NET Sample"
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BIDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
