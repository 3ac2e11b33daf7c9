<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form1))
        PanelList = New Panel()
        PanelHidden = New Panel()
        Timer1 = New Timer(components)
        OpenFileDialog1 = New OpenFileDialog()
        PanelDownloading = New Panel()
        PictureBox1 = New PictureBox()
        PanelTop = New Panel()
        cmdvideos = New Button()
        cmdImportAll = New Button()
        chkonlineSearch = New CheckBox()
        cmdRatings = New Button()
        cmdGroups = New Button()
        lblsys = New Label()
        lblsyslbl = New Label()
        cmdNewList = New Button()
        cmdAdd = New Button()
        cmdImport = New Button()
        DropSystem = New ComboBox()
        Label1 = New Label()
        PanelList.SuspendLayout()
        PanelDownloading.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        PanelTop.SuspendLayout()
        SuspendLayout()
        ' 
        ' PanelList
        ' 
        PanelList.Controls.Add(PanelHidden)
        PanelList.Dock = DockStyle.Bottom
        PanelList.Location = New Point(0, 309)
        PanelList.Margin = New Padding(4, 5, 4, 5)
        PanelList.Name = "PanelList"
        PanelList.Size = New Size(1485, 506)
        PanelList.TabIndex = 1
        ' 
        ' PanelHidden
        ' 
        PanelHidden.Location = New Point(675, 235)
        PanelHidden.Margin = New Padding(4, 5, 4, 5)
        PanelHidden.Name = "PanelHidden"
        PanelHidden.Size = New Size(300, 154)
        PanelHidden.TabIndex = 0
        ' 
        ' Timer1
        ' 
        Timer1.Enabled = True
        Timer1.Interval = 40
        ' 
        ' OpenFileDialog1
        ' 
        OpenFileDialog1.FileName = "OpenFileDialog1"
        ' 
        ' PanelDownloading
        ' 
        PanelDownloading.BackColor = SystemColors.ControlDark
        PanelDownloading.BorderStyle = BorderStyle.FixedSingle
        PanelDownloading.Controls.Add(PictureBox1)
        PanelDownloading.Location = New Point(458, 146)
        PanelDownloading.Margin = New Padding(4, 5, 4, 5)
        PanelDownloading.Name = "PanelDownloading"
        PanelDownloading.Size = New Size(299, 153)
        PanelDownloading.TabIndex = 2
        PanelDownloading.Visible = False
        ' 
        ' PictureBox1
        ' 
        PictureBox1.BackColor = Color.White
        PictureBox1.Dock = DockStyle.Fill
        PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), Image)
        PictureBox1.Location = New Point(0, 0)
        PictureBox1.Margin = New Padding(4, 5, 4, 5)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(297, 151)
        PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage
        PictureBox1.TabIndex = 0
        PictureBox1.TabStop = False
        ' 
        ' PanelTop
        ' 
        PanelTop.BackgroundImage = My.Resources.Resources.Untitled5
        PanelTop.Controls.Add(cmdvideos)
        PanelTop.Controls.Add(cmdImportAll)
        PanelTop.Controls.Add(chkonlineSearch)
        PanelTop.Controls.Add(cmdRatings)
        PanelTop.Controls.Add(cmdGroups)
        PanelTop.Controls.Add(lblsys)
        PanelTop.Controls.Add(lblsyslbl)
        PanelTop.Controls.Add(cmdNewList)
        PanelTop.Controls.Add(cmdAdd)
        PanelTop.Controls.Add(cmdImport)
        PanelTop.Controls.Add(DropSystem)
        PanelTop.Controls.Add(Label1)
        PanelTop.Dock = DockStyle.Top
        PanelTop.Location = New Point(0, 0)
        PanelTop.Margin = New Padding(4, 5, 4, 5)
        PanelTop.Name = "PanelTop"
        PanelTop.Size = New Size(1485, 115)
        PanelTop.TabIndex = 0
        ' 
        ' cmdvideos
        ' 
        cmdvideos.Location = New Point(1022, 65)
        cmdvideos.Margin = New Padding(4, 5, 4, 5)
        cmdvideos.Name = "cmdvideos"
        cmdvideos.Size = New Size(128, 35)
        cmdvideos.TabIndex = 11
        cmdvideos.Text = "Create Videos"
        cmdvideos.UseVisualStyleBackColor = True
        ' 
        ' cmdImportAll
        ' 
        cmdImportAll.Enabled = False
        cmdImportAll.Location = New Point(1158, 20)
        cmdImportAll.Margin = New Padding(4, 5, 4, 5)
        cmdImportAll.Name = "cmdImportAll"
        cmdImportAll.Size = New Size(128, 35)
        cmdImportAll.TabIndex = 10
        cmdImportAll.Text = "Import All"
        cmdImportAll.UseVisualStyleBackColor = True
        ' 
        ' chkonlineSearch
        ' 
        chkonlineSearch.AutoSize = True
        chkonlineSearch.BackColor = Color.Transparent
        chkonlineSearch.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        chkonlineSearch.Location = New Point(1158, 71)
        chkonlineSearch.Margin = New Padding(4, 5, 4, 5)
        chkonlineSearch.Name = "chkonlineSearch"
        chkonlineSearch.Size = New Size(182, 24)
        chkonlineSearch.TabIndex = 9
        chkonlineSearch.Text = "Online For Import"
        chkonlineSearch.UseVisualStyleBackColor = False
        ' 
        ' cmdRatings
        ' 
        cmdRatings.Location = New Point(860, 65)
        cmdRatings.Margin = New Padding(4, 5, 4, 5)
        cmdRatings.Name = "cmdRatings"
        cmdRatings.Size = New Size(153, 35)
        cmdRatings.TabIndex = 8
        cmdRatings.Text = "Import Ratings"
        cmdRatings.UseVisualStyleBackColor = True
        ' 
        ' cmdGroups
        ' 
        cmdGroups.Location = New Point(675, 65)
        cmdGroups.Margin = New Padding(4, 5, 4, 5)
        cmdGroups.Name = "cmdGroups"
        cmdGroups.Size = New Size(176, 35)
        cmdGroups.TabIndex = 7
        cmdGroups.Text = "Manage Groups"
        cmdGroups.UseVisualStyleBackColor = True
        ' 
        ' lblsys
        ' 
        lblsys.AutoSize = True
        lblsys.BackColor = Color.Transparent
        lblsys.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblsys.Location = New Point(153, 74)
        lblsys.Margin = New Padding(4, 0, 4, 0)
        lblsys.Name = "lblsys"
        lblsys.Size = New Size(0, 20)
        lblsys.TabIndex = 6
        ' 
        ' lblsyslbl
        ' 
        lblsyslbl.AutoSize = True
        lblsyslbl.BackColor = Color.Transparent
        lblsyslbl.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblsyslbl.Location = New Point(18, 74)
        lblsyslbl.Margin = New Padding(4, 0, 4, 0)
        lblsyslbl.Name = "lblsyslbl"
        lblsyslbl.Size = New Size(77, 20)
        lblsyslbl.TabIndex = 5
        lblsyslbl.Text = "System:"
        ' 
        ' cmdNewList
        ' 
        cmdNewList.Location = New Point(1022, 20)
        cmdNewList.Margin = New Padding(4, 5, 4, 5)
        cmdNewList.Name = "cmdNewList"
        cmdNewList.Size = New Size(128, 35)
        cmdNewList.TabIndex = 4
        cmdNewList.Text = "New List"
        cmdNewList.UseVisualStyleBackColor = True
        ' 
        ' cmdAdd
        ' 
        cmdAdd.Location = New Point(860, 20)
        cmdAdd.Margin = New Padding(4, 5, 4, 5)
        cmdAdd.Name = "cmdAdd"
        cmdAdd.Size = New Size(153, 35)
        cmdAdd.TabIndex = 3
        cmdAdd.Text = "Add Game"
        cmdAdd.UseVisualStyleBackColor = True
        ' 
        ' cmdImport
        ' 
        cmdImport.Location = New Point(675, 20)
        cmdImport.Margin = New Padding(4, 5, 4, 5)
        cmdImport.Name = "cmdImport"
        cmdImport.Size = New Size(176, 35)
        cmdImport.TabIndex = 2
        cmdImport.Text = "Import Media Pack"
        cmdImport.UseVisualStyleBackColor = True
        ' 
        ' DropSystem
        ' 
        DropSystem.DropDownStyle = ComboBoxStyle.DropDownList
        DropSystem.FormattingEnabled = True
        DropSystem.Location = New Point(158, 23)
        DropSystem.Margin = New Padding(4, 5, 4, 5)
        DropSystem.Name = "DropSystem"
        DropSystem.Size = New Size(372, 28)
        DropSystem.TabIndex = 1
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.BackColor = Color.Transparent
        Label1.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = SystemColors.ControlText
        Label1.Location = New Point(18, 28)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(106, 20)
        Label1.TabIndex = 0
        Label1.Text = "Select List:"
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(9F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1485, 815)
        Controls.Add(PanelTop)
        Controls.Add(PanelDownloading)
        Controls.Add(PanelList)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(4, 5, 4, 5)
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "PinballX Game List Manager"
        PanelList.ResumeLayout(False)
        PanelDownloading.ResumeLayout(False)
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        PanelTop.ResumeLayout(False)
        PanelTop.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents PanelTop As Panel
    Friend WithEvents PanelList As Panel
    Friend WithEvents cmdImport As Button
    Friend WithEvents DropSystem As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdAdd As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents cmdNewList As Button
    Friend WithEvents lblsyslbl As Label
    Friend WithEvents lblsys As Label
    Friend WithEvents cmdGroups As Button
    Friend WithEvents cmdRatings As Button
    Friend WithEvents chkonlineSearch As CheckBox
    Friend WithEvents PanelDownloading As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PanelHidden As Panel
    Friend WithEvents cmdImportAll As Button
    Friend WithEvents cmdvideos As Button

    Private DoneInitialLoad As Boolean
    Private y As Integer
    Private LastGoodY As Integer
    Private ctheight As Integer
    Private LastYInScroll As Integer
End Class
