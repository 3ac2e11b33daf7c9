<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponents()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.RepaintTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AudioNative = New System.Windows.Forms.Timer(Me.components)
        Me.ScreenPicture = New System.Windows.Forms.PictureBox()
        CType(Me.ScreenPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepaintTimer
        '
        Me.RepaintTimer.Interval = 200
        '
        'AudioNative
        '
        Me.AudioNative.Interval = 130
        '
        'ScreenPicture
        '
        Me.ScreenPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScreenPicture.Location = New System.Drawing.Point(0, 0)
        Me.ScreenPicture.Name = "PictureBox1"
        Me.ScreenPicture.Size = New System.Drawing.Size(475, 617)
        Me.ScreenPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ScreenPicture.TabIndex = 0
        Me.ScreenPicture.TabStop = False
        Me.ScreenPicture.Visible = False
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(475, 617)
        Me.Controls.Add(Me.ScreenPicture)
        Me.Name = "Main"
        Me.Text = "PinballX"
        CType(Me.ScreenPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RepaintTimer As System.Windows.Forms.Timer
    Friend WithEvents AudioNative As System.Windows.Forms.Timer
    Friend WithEvents ScreenPicture As System.Windows.Forms.PictureBox
End Class
