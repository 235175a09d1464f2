<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Partial Class pc_export
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pc_export))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.btn_go = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_username = New System.Windows.Forms.TextBox()
        Me.tb_password = New System.Windows.Forms.TextBox()
        Me.CB_intauth = New System.Windows.Forms.CheckBox()
        Me.searchString = New System.Windows.Forms.TextBox()
        Me.rootPath = New System.Windows.Forms.TextBox()
        Me.dgResults = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.rb_exportSelectedUsers = New System.Windows.Forms.RadioButton()
        Me.rb_exportAllUsers = New System.Windows.Forms.RadioButton()
        Me.results = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cols = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grouplist = New System.Windows.Forms.ListBox()
        Me.ExportXml = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.grouplist_nonsecurity = New System.Windows.Forms.ListBox()
        Me.cb_export_secgroups = New System.Windows.Forms.CheckBox()
        Me.cb_export_nonsecgroups = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.btn_go)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tb_username)
        Me.GroupBox1.Controls.Add(Me.tb_password)
        Me.GroupBox1.Controls.Add(Me.CB_intauth)
        Me.GroupBox1.Controls.Add(Me.searchString)
        Me.GroupBox1.Controls.Add(Me.rootPath)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(771, 131)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connection / Filter"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = My.Resources.Resources.Help
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox5.Location = New System.Drawing.Point(135, 94)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox5.TabIndex = 17
        Me.PictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Specify a user and password if you don't have sufficient ldap privileges with you" & _
        "r current account")
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackgroundImage = My.Resources.Resources.Help
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(736, 44)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox4.TabIndex = 16
        Me.PictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "If you need to connect to a specific LDAP, provide the connection string here. Le" & _
        "ave empty to connect to the default")
        '
        'btn_go
        '
        Me.btn_go.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_go.BackColor = System.Drawing.Color.SkyBlue
        Me.btn_go.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_go.Location = New System.Drawing.Point(518, 74)
        Me.btn_go.Name = "btn_go"
        Me.btn_go.Size = New System.Drawing.Size(247, 46)
        Me.btn_go.TabIndex = 7
        Me.btn_go.Text = "GO"
        Me.btn_go.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.Help
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(736, 18)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox3.TabIndex = 15
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, resources.GetString("PictureBox3.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Connection"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Filter"
        '
        'tb_username
        '
        Me.tb_username.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_username.Enabled = False
        Me.tb_username.Location = New System.Drawing.Point(204, 71)
        Me.tb_username.Name = "tb_username"
        Me.tb_username.Size = New System.Drawing.Size(279, 20)
        Me.tb_username.TabIndex = 3
        Me.tb_username.Text = "UserID"
        '
        'tb_password
        '
        Me.tb_password.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_password.Enabled = False
        Me.tb_password.Location = New System.Drawing.Point(204, 97)
        Me.tb_password.Name = "tb_password"
        Me.tb_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_password.Size = New System.Drawing.Size(279, 20)
        Me.tb_password.TabIndex = 4
        Me.tb_password.Text = "password"
        Me.tb_password.UseSystemPasswordChar = True
        '
        'CB_intauth
        '
        Me.CB_intauth.AutoSize = True
        Me.CB_intauth.Checked = True
        Me.CB_intauth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_intauth.Location = New System.Drawing.Point(35, 71)
        Me.CB_intauth.Name = "CB_intauth"
        Me.CB_intauth.Size = New System.Drawing.Size(145, 17)
        Me.CB_intauth.TabIndex = 2
        Me.CB_intauth.Text = "Integrated Authentication"
        Me.CB_intauth.UseVisualStyleBackColor = True
        '
        'searchString
        '
        Me.searchString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.searchString.Location = New System.Drawing.Point(122, 19)
        Me.searchString.Name = "searchString"
        Me.searchString.Size = New System.Drawing.Size(605, 20)
        Me.searchString.TabIndex = 0
        Me.searchString.Text = "(&(!(userAccountControl:1.2.840.113556.1.4.803:=2))(objectCategory=user))"
        '
        'rootPath
        '
        Me.rootPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rootPath.Location = New System.Drawing.Point(122, 45)
        Me.rootPath.Name = "rootPath"
        Me.rootPath.Size = New System.Drawing.Size(605, 20)
        Me.rootPath.TabIndex = 1
        '
        'dgResults
        '
        Me.dgResults.AllowUserToAddRows = False
        Me.dgResults.AllowUserToDeleteRows = False
        Me.dgResults.AllowUserToOrderColumns = True
        Me.dgResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgResults.BackgroundColor = System.Drawing.Color.White
        Me.dgResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResults.Location = New System.Drawing.Point(13, 154)
        Me.dgResults.Name = "dgResults"
        Me.dgResults.ReadOnly = True
        Me.dgResults.Size = New System.Drawing.Size(490, 402)
        Me.dgResults.TabIndex = 5
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(510, 155)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(274, 358)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.rb_exportSelectedUsers)
        Me.TabPage1.Controls.Add(Me.rb_exportAllUsers)
        Me.TabPage1.Controls.Add(Me.results)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(266, 332)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Users"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = My.Resources.Resources.Help
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(191, 294)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Either all found users will be exported, or only those selected in above list")
        '
        'rb_exportSelectedUsers
        '
        Me.rb_exportSelectedUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rb_exportSelectedUsers.AutoSize = True
        Me.rb_exportSelectedUsers.Location = New System.Drawing.Point(17, 309)
        Me.rb_exportSelectedUsers.Name = "rb_exportSelectedUsers"
        Me.rb_exportSelectedUsers.Size = New System.Drawing.Size(126, 17)
        Me.rb_exportSelectedUsers.TabIndex = 6
        Me.rb_exportSelectedUsers.Text = "Export selected users"
        Me.rb_exportSelectedUsers.UseVisualStyleBackColor = True
        '
        'rb_exportAllUsers
        '
        Me.rb_exportAllUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rb_exportAllUsers.AutoSize = True
        Me.rb_exportAllUsers.Checked = True
        Me.rb_exportAllUsers.Location = New System.Drawing.Point(17, 286)
        Me.rb_exportAllUsers.Name = "rb_exportAllUsers"
        Me.rb_exportAllUsers.Size = New System.Drawing.Size(96, 17)
        Me.rb_exportAllUsers.TabIndex = 5
        Me.rb_exportAllUsers.TabStop = True
        Me.rb_exportAllUsers.Text = "Export all users"
        Me.rb_exportAllUsers.UseVisualStyleBackColor = True
        '
        'results
        '
        Me.results.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.results.FormattingEnabled = True
        Me.results.Location = New System.Drawing.Point(6, 6)
        Me.results.Name = "results"
        Me.results.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.results.Size = New System.Drawing.Size(254, 277)
        Me.results.Sorted = True
        Me.results.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.cols)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(266, 332)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "User Properties"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cols
        '
        Me.cols.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cols.FormattingEnabled = True
        Me.cols.Location = New System.Drawing.Point(6, 6)
        Me.cols.Name = "cols"
        Me.cols.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.cols.Size = New System.Drawing.Size(254, 316)
        Me.cols.Sorted = True
        Me.cols.TabIndex = 7
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cb_export_nonsecgroups)
        Me.TabPage3.Controls.Add(Me.cb_export_secgroups)
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(266, 332)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Groups"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grouplist
        '
        Me.grouplist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grouplist.FormattingEnabled = True
        Me.grouplist.Location = New System.Drawing.Point(3, 3)
        Me.grouplist.Name = "grouplist"
        Me.grouplist.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.grouplist.Size = New System.Drawing.Size(240, 238)
        Me.grouplist.Sorted = True
        Me.grouplist.TabIndex = 5
        '
        'ExportXml
        '
        Me.ExportXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportXml.BackColor = System.Drawing.Color.SkyBlue
        Me.ExportXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportXml.Location = New System.Drawing.Point(510, 519)
        Me.ExportXml.Name = "ExportXml"
        Me.ExportXml.Size = New System.Drawing.Size(274, 40)
        Me.ExportXml.TabIndex = 7
        Me.ExportXml.Text = "Export to XML"
        Me.ExportXml.UseVisualStyleBackColor = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "xml"
        Me.SaveFileDialog1.FileName = "ADUsersExport"
        Me.SaveFileDialog1.Filter = "XML File (*.xml)|*.xml"
        Me.SaveFileDialog1.Title = "Save Export"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 578)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(800, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Status"
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Location = New System.Drawing.Point(6, 6)
        Me.TabControl2.Multiline = True
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(254, 277)
        Me.TabControl2.TabIndex = 6
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grouplist)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(246, 251)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Security Groups"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grouplist_nonsecurity)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(246, 251)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Non Security Groups"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'grouplist_nonsecurity
        '
        Me.grouplist_nonsecurity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grouplist_nonsecurity.FormattingEnabled = True
        Me.grouplist_nonsecurity.Location = New System.Drawing.Point(3, 3)
        Me.grouplist_nonsecurity.Name = "grouplist_nonsecurity"
        Me.grouplist_nonsecurity.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.grouplist_nonsecurity.Size = New System.Drawing.Size(240, 238)
        Me.grouplist_nonsecurity.Sorted = True
        Me.grouplist_nonsecurity.TabIndex = 6
        '
        'cb_export_secgroups
        '
        Me.cb_export_secgroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cb_export_secgroups.AutoSize = True
        Me.cb_export_secgroups.Checked = True
        Me.cb_export_secgroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_export_secgroups.Location = New System.Drawing.Point(12, 285)
        Me.cb_export_secgroups.Name = "cb_export_secgroups"
        Me.cb_export_secgroups.Size = New System.Drawing.Size(134, 17)
        Me.cb_export_secgroups.TabIndex = 7
        Me.cb_export_secgroups.Text = "Export Security Groups"
        Me.cb_export_secgroups.UseVisualStyleBackColor = True
        '
        'cb_export_nonsecgroups
        '
        Me.cb_export_nonsecgroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cb_export_nonsecgroups.AutoSize = True
        Me.cb_export_nonsecgroups.Checked = True
        Me.cb_export_nonsecgroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_export_nonsecgroups.Location = New System.Drawing.Point(12, 308)
        Me.cb_export_nonsecgroups.Name = "cb_export_nonsecgroups"
        Me.cb_export_nonsecgroups.Size = New System.Drawing.Size(157, 17)
        Me.cb_export_nonsecgroups.TabIndex = 8
        Me.cb_export_nonsecgroups.Text = "Export Non Security Groups"
        Me.cb_export_nonsecgroups.UseVisualStyleBackColor = True
        '
        'pc_export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.mainbtn_bg_6_rev
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ExportXml)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.dgResults)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Name = "pc_export"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_go As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_username As System.Windows.Forms.TextBox
    Friend WithEvents tb_password As System.Windows.Forms.TextBox
    Friend WithEvents CB_intauth As System.Windows.Forms.CheckBox
    Friend WithEvents searchString As System.Windows.Forms.TextBox
    Friend WithEvents rootPath As System.Windows.Forms.TextBox
    Friend WithEvents dgResults As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ExportXml As System.Windows.Forms.Button
    Friend WithEvents results As System.Windows.Forms.ListBox
    Friend WithEvents cols As System.Windows.Forms.ListBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents rb_exportSelectedUsers As System.Windows.Forms.RadioButton
    Friend WithEvents rb_exportAllUsers As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grouplist As System.Windows.Forms.ListBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents grouplist_nonsecurity As System.Windows.Forms.ListBox
    Friend WithEvents cb_export_nonsecgroups As System.Windows.Forms.CheckBox
    Friend WithEvents cb_export_secgroups As System.Windows.Forms.CheckBox

End Class
