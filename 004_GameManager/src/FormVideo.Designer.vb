<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVideo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormVideo))
        Me.chkp = New System.Windows.Forms.CheckBox()
        Me.chkb = New System.Windows.Forms.CheckBox()
        Me.chkd = New System.Windows.Forms.CheckBox()
        Me.chkt = New System.Windows.Forms.CheckBox()
        Me.chkSkip = New System.Windows.Forms.CheckBox()
        Me.cmdGo = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkp
        '
        Me.chkp.AutoSize = True
        Me.chkp.Checked = True
        Me.chkp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkp.Location = New System.Drawing.Point(26, 32)
        Me.chkp.Name = "chkp"
        Me.chkp.Size = New System.Drawing.Size(132, 17)
        Me.chkp.TabIndex = 0
        Me.chkp.Text = "Create playfield videos"
        Me.chkp.UseVisualStyleBackColor = True
        '
        'chkb
        '
        Me.chkb.AutoSize = True
        Me.chkb.Checked = True
        Me.chkb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkb.Location = New System.Drawing.Point(26, 55)
        Me.chkb.Name = "chkb"
        Me.chkb.Size = New System.Drawing.Size(142, 17)
        Me.chkb.TabIndex = 1
        Me.chkb.Text = "Create backglass videos"
        Me.chkb.UseVisualStyleBackColor = True
        '
        'chkd
        '
        Me.chkd.AutoSize = True
        Me.chkd.Location = New System.Drawing.Point(26, 78)
        Me.chkd.Name = "chkd"
        Me.chkd.Size = New System.Drawing.Size(119, 17)
        Me.chkd.TabIndex = 2
        Me.chkd.Text = "Create DMD videos"
        Me.chkd.UseVisualStyleBackColor = True
        '
        'chkt
        '
        Me.chkt.AutoSize = True
        Me.chkt.Location = New System.Drawing.Point(26, 101)
        Me.chkt.Name = "chkt"
        Me.chkt.Size = New System.Drawing.Size(124, 17)
        Me.chkt.TabIndex = 3
        Me.chkt.Text = "Create topper videos"
        Me.chkt.UseVisualStyleBackColor = True
        '
        'chkSkip
        '
        Me.chkSkip.AutoSize = True
        Me.chkSkip.Checked = True
        Me.chkSkip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSkip.Location = New System.Drawing.Point(26, 143)
        Me.chkSkip.Name = "chkSkip"
        Me.chkSkip.Size = New System.Drawing.Size(119, 17)
        Me.chkSkip.TabIndex = 4
        Me.chkSkip.Text = "Skip existing videos"
        Me.chkSkip.UseVisualStyleBackColor = True
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(26, 188)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(95, 23)
        Me.cmdGo.TabIndex = 5
        Me.cmdGo.Text = "Go"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(179, 188)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'FormVideo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 231)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.chkSkip)
        Me.Controls.Add(Me.chkt)
        Me.Controls.Add(Me.chkd)
        Me.Controls.Add(Me.chkb)
        Me.Controls.Add(Me.chkp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormVideo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Videos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkp As System.Windows.Forms.CheckBox
    Friend WithEvents chkb As System.Windows.Forms.CheckBox
    Friend WithEvents chkd As System.Windows.Forms.CheckBox
    Friend WithEvents chkt As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkip As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
