Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pc_import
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pc_import))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_getLocalPath = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_username = New System.Windows.Forms.TextBox()
        Me.tb_password = New System.Windows.Forms.TextBox()
        Me.CB_intauth = New System.Windows.Forms.CheckBox()
        Me.searchString = New System.Windows.Forms.TextBox()
        Me.rootPath = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.browse_btn = New System.Windows.Forms.Button()
        Me.importfile = New System.Windows.Forms.TextBox()
        Me.importresults = New System.Windows.Forms.DataGridView()
        Me.selectall = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MailboxStorageGroup = New System.Windows.Forms.TextBox()
        Me.createMailboxes = New System.Windows.Forms.CheckBox()
        Me.btn_import = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.importresults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.btn_getLocalPath)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tb_username)
        Me.GroupBox1.Controls.Add(Me.tb_password)
        Me.GroupBox1.Controls.Add(Me.CB_intauth)
        Me.GroupBox1.Controls.Add(Me.searchString)
        Me.GroupBox1.Controls.Add(Me.rootPath)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 360)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(771, 131)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connection / Filter"
        '
        'btn_getLocalPath
        '
        Me.btn_getLocalPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_getLocalPath.Location = New System.Drawing.Point(661, 44)
        Me.btn_getLocalPath.Name = "btn_getLocalPath"
        Me.btn_getLocalPath.Size = New System.Drawing.Size(104, 23)
        Me.btn_getLocalPath.TabIndex = 12
        Me.btn_getLocalPath.Text = "Get LDAP"
        Me.ToolTip1.SetToolTip(Me.btn_getLocalPath, resources.GetString("btn_getLocalPath.ToolTip"))
        Me.btn_getLocalPath.UseVisualStyleBackColor = True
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
        Me.searchString.Size = New System.Drawing.Size(643, 20)
        Me.searchString.TabIndex = 0
        Me.searchString.Text = "OU=SBSUsers"
        '
        'rootPath
        '
        Me.rootPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rootPath.Location = New System.Drawing.Point(122, 45)
        Me.rootPath.Name = "rootPath"
        Me.rootPath.Size = New System.Drawing.Size(533, 20)
        Me.rootPath.TabIndex = 1
        Me.rootPath.Text = "LDAP://OU=Users,OU=MyBusiness,DC=corp,DC=example"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.browse_btn)
        Me.GroupBox2.Controls.Add(Me.importfile)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(771, 63)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select file to import"
        '
        'browse_btn
        '
        Me.browse_btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.browse_btn.BackColor = System.Drawing.Color.SkyBlue
        Me.browse_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.browse_btn.Location = New System.Drawing.Point(616, 19)
        Me.browse_btn.Name = "browse_btn"
        Me.browse_btn.Size = New System.Drawing.Size(139, 33)
        Me.browse_btn.TabIndex = 9
        Me.browse_btn.Text = "Browse"
        Me.browse_btn.UseVisualStyleBackColor = False
        '
        'importfile
        '
        Me.importfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.importfile.Enabled = False
        Me.importfile.Location = New System.Drawing.Point(35, 26)
        Me.importfile.Name = "importfile"
        Me.importfile.Size = New System.Drawing.Size(575, 20)
        Me.importfile.TabIndex = 8
        '
        'importresults
        '
        Me.importresults.AllowUserToAddRows = False
        Me.importresults.AllowUserToOrderColumns = True
        Me.importresults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.importresults.BackgroundColor = System.Drawing.Color.White
        Me.importresults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.importresults.Location = New System.Drawing.Point(13, 79)
        Me.importresults.Name = "importresults"
        Me.importresults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.importresults.Size = New System.Drawing.Size(771, 248)
        Me.importresults.TabIndex = 12
        '
        'selectall
        '
        Me.selectall.BackColor = System.Drawing.Color.SkyBlue
        Me.selectall.Location = New System.Drawing.Point(3, 3)
        Me.selectall.Name = "selectall"
        Me.selectall.Size = New System.Drawing.Size(139, 23)
        Me.selectall.TabIndex = 13
        Me.selectall.Text = "Select all"
        Me.selectall.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.MailboxStorageGroup)
        Me.GroupBox3.Controls.Add(Me.createMailboxes)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 500)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(469, 69)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Create mailboxes"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.Help
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(440, 37)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, resources.GetString("PictureBox1.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Database"
        '
        'MailboxStorageGroup
        '
        Me.MailboxStorageGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MailboxStorageGroup.Location = New System.Drawing.Point(96, 39)
        Me.MailboxStorageGroup.Name = "MailboxStorageGroup"
        Me.MailboxStorageGroup.Size = New System.Drawing.Size(340, 20)
        Me.MailboxStorageGroup.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.MailboxStorageGroup, resources.GetString("MailboxStorageGroup.ToolTip"))
        '
        'createMailboxes
        '
        Me.createMailboxes.AutoSize = True
        Me.createMailboxes.Checked = True
        Me.createMailboxes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.createMailboxes.Location = New System.Drawing.Point(18, 19)
        Me.createMailboxes.Name = "createMailboxes"
        Me.createMailboxes.Size = New System.Drawing.Size(149, 17)
        Me.createMailboxes.TabIndex = 3
        Me.createMailboxes.Text = "Create mailboxes for users"
        Me.createMailboxes.UseVisualStyleBackColor = True
        '
        'btn_import
        '
        Me.btn_import.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_import.BackColor = System.Drawing.Color.SkyBlue
        Me.btn_import.Enabled = False
        Me.btn_import.Font = New System.Drawing.Font("Microsoft Sans Serif", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_import.Location = New System.Drawing.Point(501, 500)
        Me.btn_import.Name = "btn_import"
        Me.btn_import.Size = New System.Drawing.Size(283, 69)
        Me.btn_import.TabIndex = 15
        Me.btn_import.Text = "IMPORT USERS"
        Me.btn_import.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.selectall)
        Me.Panel1.Location = New System.Drawing.Point(16, 323)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(148, 29)
        Me.Panel1.TabIndex = 16
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "XML Files|*.xml"
        Me.OpenFileDialog1.Title = "Select XML file to import"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 578)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(800, 22)
        Me.StatusStrip1.TabIndex = 17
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
        'pc_import
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.mainbtn_bg_6_rev
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.importresults)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btn_import)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Name = "pc_import"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.importresults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_username As System.Windows.Forms.TextBox
    Friend WithEvents tb_password As System.Windows.Forms.TextBox
    Friend WithEvents CB_intauth As System.Windows.Forms.CheckBox
    Friend WithEvents searchString As System.Windows.Forms.TextBox
    Friend WithEvents rootPath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents browse_btn As System.Windows.Forms.Button
    Friend WithEvents importfile As System.Windows.Forms.TextBox
    Friend WithEvents importresults As System.Windows.Forms.DataGridView
    Friend WithEvents selectall As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MailboxStorageGroup As System.Windows.Forms.TextBox
    Friend WithEvents createMailboxes As System.Windows.Forms.CheckBox
    Friend WithEvents btn_import As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_getLocalPath As System.Windows.Forms.Button

End Class
