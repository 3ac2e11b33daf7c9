<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MediaSplashForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MediaSplashForm))
        Me.MediaBox = New PictureBox()
        CType(Me.MediaBox, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MediaBox
        '
        Me.MediaBox.BackColor = Color.Transparent
        Me.MediaBox.Dock = DockStyle.Fill
        Me.MediaBox.Location = New Point(0, 0)
        Me.MediaBox.Margin = New Padding(4, 3, 4, 3)
        Me.MediaBox.Name = "PictureBox1"
        Me.MediaBox.Size = New Size(331, 301)
        Me.MediaBox.SizeMode = PictureBoxSizeMode.Zoom
        Me.MediaBox.TabIndex = 1
        Me.MediaBox.TabStop = False
        Me.MediaBox.Visible = False
        '
        'MediaSplashForm
        '
        Me.AutoScaleDimensions = New SizeF(7.0F, 15.0F)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = Color.Black
        Me.ClientSize = New Size(331, 301)
        Me.Controls.Add(Me.MediaBox)
        Me.FormBorderStyle = FormBorderStyle.None
        Try
            Using iconForm As Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
                Me.Icon = CType(iconForm.Clone(), Icon)
            End Using
        Catch
            ' Ignore this error.
        End Try
        Me.Margin = New Padding(4, 3, 4, 3)
        Me.Name = "BLACKFORM"
        Me.Text = "PinballX"
        CType(Me.MediaBox, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MediaBox As System.Windows.Forms.PictureBox
End Class
