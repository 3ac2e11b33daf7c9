<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.PanelList = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelTop = New System.Windows.Forms.Panel()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.DropGroup = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdNewList = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.DropSystem = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelList
        '
        Me.PanelList.AutoScroll = True
        Me.PanelList.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelList.Location = New System.Drawing.Point(0, 75)
        Me.PanelList.Name = "PanelList"
        Me.PanelList.Size = New System.Drawing.Size(780, 455)
        Me.PanelList.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PanelTop
        '
        Me.PanelTop.BackgroundImage = Global.Game_Manager.My.Resources.Resources.Untitled5
        Me.PanelTop.Controls.Add(Me.cmdDelete)
        Me.PanelTop.Controls.Add(Me.DropGroup)
        Me.PanelTop.Controls.Add(Me.Label2)
        Me.PanelTop.Controls.Add(Me.cmdNewList)
        Me.PanelTop.Controls.Add(Me.cmdAdd)
        Me.PanelTop.Controls.Add(Me.DropSystem)
        Me.PanelTop.Controls.Add(Me.Label1)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(780, 75)
        Me.PanelTop.TabIndex = 0
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(538, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(52, 23)
        Me.cmdDelete.TabIndex = 9
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'DropGroup
        '
        Me.DropGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropGroup.FormattingEnabled = True
        Me.DropGroup.Location = New System.Drawing.Point(111, 6)
        Me.DropGroup.Name = "DropGroup"
        Me.DropGroup.Size = New System.Drawing.Size(308, 21)
        Me.DropGroup.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Select Group:"
        '
        'cmdNewList
        '
        Me.cmdNewList.Location = New System.Drawing.Point(433, 4)
        Me.cmdNewList.Name = "cmdNewList"
        Me.cmdNewList.Size = New System.Drawing.Size(52, 23)
        Me.cmdNewList.TabIndex = 4
        Me.cmdNewList.Text = "New"
        Me.cmdNewList.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(433, 40)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(157, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "Add list to selected group"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'DropSystem
        '
        Me.DropSystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropSystem.FormattingEnabled = True
        Me.DropSystem.Location = New System.Drawing.Point(111, 42)
        Me.DropSystem.Name = "DropSystem"
        Me.DropSystem.Size = New System.Drawing.Size(308, 21)
        Me.DropSystem.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select List:"
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 530)
        Me.Controls.Add(Me.PanelList)
        Me.Controls.Add(Me.PanelTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PinballX Game List Manager"
        Me.PanelTop.ResumeLayout(False)
        Me.PanelTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelTop As Panel
    Friend WithEvents PanelList As Panel
    Friend WithEvents DropSystem As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdAdd As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents cmdNewList As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents DropGroup As ComboBox
    Friend WithEvents Label2 As Label
End Class
