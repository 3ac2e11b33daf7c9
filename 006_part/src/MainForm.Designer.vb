<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.AnimationTimer = New System.Windows.Forms.Timer(Me.components)
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AudioEngine = New System.Windows.Forms.PictureBox()
        CType(Me.AudioEngine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AnimationTimer
        '
        Me.AnimationTimer.Interval = 200
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 130
        '
        'AudioEngine
        '
        Me.AudioEngine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AudioEngine.Location = New System.Drawing.Point(0, 0)
        Me.AudioEngine.Name = "PictureBox1"
        Me.AudioEngine.Size = New System.Drawing.Size(475, 617)
        Me.AudioEngine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.AudioEngine.TabIndex = 0
        Me.AudioEngine.TabStop = False
        Me.AudioEngine.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(475, 617)
        Me.Controls.Add(Me.AudioEngine)
        Me.Name = "Main"
        Me.Text = "PinballX"
        CType(Me.AudioEngine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AnimationTimer As System.Windows.Forms.Timer
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents AudioEngine As System.Windows.Forms.PictureBox
End Class
