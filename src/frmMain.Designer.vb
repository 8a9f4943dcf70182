<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Analog Tuners", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Digital Tuners", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnConfigure = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.chkEnableForMCE = New System.Windows.Forms.CheckBox
        Me.lblNotConfigured = New System.Windows.Forms.Label
        Me.txtUserDefName = New System.Windows.Forms.TextBox
        Me.lblUniqueName = New System.Windows.Forms.Label
        Me.lstTuners = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnGetTuners = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstTunerInfo = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuConfigureTuner = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSelectedTuner = New System.Windows.Forms.Label
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Location = New System.Drawing.Point(5, 98)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(889, 553)
        Me.TabControl.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnConfigure)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.lstTuners)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(881, 524)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Genral Information"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnConfigure
        '
        Me.btnConfigure.Enabled = False
        Me.btnConfigure.Location = New System.Drawing.Point(500, 476)
        Me.btnConfigure.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.Size = New System.Drawing.Size(136, 32)
        Me.btnConfigure.TabIndex = 5
        Me.btnConfigure.Text = "Configure Now!"
        Me.btnConfigure.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSelectedTuner)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.btnSave)
        Me.GroupBox2.Controls.Add(Me.chkEnableForMCE)
        Me.GroupBox2.Controls.Add(Me.lblNotConfigured)
        Me.GroupBox2.Controls.Add(Me.txtUserDefName)
        Me.GroupBox2.Controls.Add(Me.lblUniqueName)
        Me.GroupBox2.Location = New System.Drawing.Point(337, 290)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(537, 178)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Change Tuner Information"
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(476, 65)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(51, 22)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkEnableForMCE
        '
        Me.chkEnableForMCE.AutoSize = True
        Me.chkEnableForMCE.Enabled = False
        Me.chkEnableForMCE.Location = New System.Drawing.Point(9, 97)
        Me.chkEnableForMCE.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkEnableForMCE.Name = "chkEnableForMCE"
        Me.chkEnableForMCE.Size = New System.Drawing.Size(107, 20)
        Me.chkEnableForMCE.TabIndex = 3
        Me.chkEnableForMCE.Text = "Enabled for MCE"
        Me.chkEnableForMCE.UseVisualStyleBackColor = True
        '
        'lblNotConfigured
        '
        Me.lblNotConfigured.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNotConfigured.Location = New System.Drawing.Point(6, 122)
        Me.lblNotConfigured.Name = "lblNotConfigured"
        Me.lblNotConfigured.Size = New System.Drawing.Size(506, 54)
        Me.lblNotConfigured.TabIndex = 2
        Me.lblNotConfigured.Text = "This tuner has not yet been configured to use with Windows MediaCenter, do you wa" & _
            "nt to make the needed changes then fill in a unique tuner name and press the 'Co" & _
            "nfigure Now' button below."
        Me.lblNotConfigured.Visible = False
        '
        'txtUserDefName
        '
        Me.txtUserDefName.Location = New System.Drawing.Point(9, 65)
        Me.txtUserDefName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserDefName.Name = "txtUserDefName"
        Me.txtUserDefName.Size = New System.Drawing.Size(461, 20)
        Me.txtUserDefName.TabIndex = 1
        '
        'lblUniqueName
        '
        Me.lblUniqueName.AutoSize = True
        Me.lblUniqueName.Location = New System.Drawing.Point(6, 45)
        Me.lblUniqueName.Name = "lblUniqueName"
        Me.lblUniqueName.Size = New System.Drawing.Size(178, 16)
        Me.lblUniqueName.TabIndex = 0
        Me.lblUniqueName.Text = "Set the unique name for the tuner"
        '
        'lstTuners
        '
        Me.lstTuners.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstTuners.ContextMenuStrip = Me.ContextMenu
        ListViewGroup1.Header = "Analog Tuners"
        ListViewGroup1.Name = "Analog"
        ListViewGroup2.Header = "Digital Tuners"
        ListViewGroup2.Name = "Digital"
        Me.lstTuners.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2})
        Me.lstTuners.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstTuners.Location = New System.Drawing.Point(6, 7)
        Me.lstTuners.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstTuners.Name = "lstTuners"
        Me.lstTuners.Size = New System.Drawing.Size(324, 500)
        Me.lstTuners.SmallImageList = Me.ImageList
        Me.lstTuners.TabIndex = 0
        Me.lstTuners.UseCompatibleStateImageBehavior = False
        Me.lstTuners.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "TunerName"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Tuner")
        '
        'btnGetTuners
        '
        Me.btnGetTuners.Location = New System.Drawing.Point(345, 599)
        Me.btnGetTuners.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnGetTuners.Name = "btnGetTuners"
        Me.btnGetTuners.Size = New System.Drawing.Size(158, 32)
        Me.btnGetTuners.TabIndex = 2
        Me.btnGetTuners.Text = "Get Tuners"
        Me.btnGetTuners.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstTunerInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(336, 7)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(539, 275)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Extended Tuner Information"
        '
        'lstTunerInfo
        '
        Me.lstTunerInfo.BackColor = System.Drawing.SystemColors.Window
        Me.lstTunerInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstTunerInfo.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstTunerInfo.Location = New System.Drawing.Point(9, 25)
        Me.lstTunerInfo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstTunerInfo.Name = "lstTunerInfo"
        Me.lstTunerInfo.Size = New System.Drawing.Size(524, 238)
        Me.lstTunerInfo.TabIndex = 0
        Me.lstTunerInfo.UseCompatibleStateImageBehavior = False
        Me.lstTunerInfo.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Title"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-1, -1)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(907, 75)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'ContextMenu
        '
        Me.ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConfigureTuner})
        Me.ContextMenu.Name = "ContextMenu"
        Me.ContextMenu.Size = New System.Drawing.Size(210, 26)
        '
        'mnuConfigureTuner
        '
        Me.mnuConfigureTuner.Image = CType(resources.GetObject("mnuConfigureTuner.Image"), System.Drawing.Image)
        Me.mnuConfigureTuner.Name = "mnuConfigureTuner"
        Me.mnuConfigureTuner.Size = New System.Drawing.Size(209, 22)
        Me.mnuConfigureTuner.Text = "Configure this tuner now!"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Selected Tuner:"
        '
        'lblSelectedTuner
        '
        Me.lblSelectedTuner.AutoSize = True
        Me.lblSelectedTuner.ForeColor = System.Drawing.Color.Navy
        Me.lblSelectedTuner.Location = New System.Drawing.Point(111, 25)
        Me.lblSelectedTuner.Name = "lblSelectedTuner"
        Me.lblSelectedTuner.Size = New System.Drawing.Size(41, 16)
        Me.lblSelectedTuner.TabIndex = 6
        Me.lblSelectedTuner.Text = "(None)"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 655)
        Me.Controls.Add(Me.btnGetTuners)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TabControl)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "MCE with More then 2 Tuners! (ALPHA: v"
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lstTuners As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnGetTuners As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstTunerInfo As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserDefName As System.Windows.Forms.TextBox
    Friend WithEvents lblUniqueName As System.Windows.Forms.Label
    Friend WithEvents lblNotConfigured As System.Windows.Forms.Label
    Friend WithEvents btnConfigure As System.Windows.Forms.Button
    Friend WithEvents chkEnableForMCE As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuConfigureTuner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedTuner As System.Windows.Forms.Label

End Class
