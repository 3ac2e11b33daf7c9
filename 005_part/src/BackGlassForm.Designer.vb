<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BackGlassForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso canvas IsNot Nothing Then
                canvas.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.Display = New System.Windows.Forms.PictureBox()
        CType(Me.Display, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Display
        '
        Me.Display.Location = New System.Drawing.Point(0, 0)
        Me.Display.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Display.Name = "PictureBox1"
        Me.Display.Size = New System.Drawing.Size(711, 660)
        Me.Display.TabIndex = 0
        Me.Display.TabStop = False
        '
        'BackGlassForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(711, 660)
        Me.Controls.Add(Me.Display)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Name = "BackGlass"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "PinballX Back Glass"
        CType(Me.Display, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Display As System.Windows.Forms.PictureBox

End Class
