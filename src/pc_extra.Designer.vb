<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pc_extra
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
      Me.GroupBox1 = New System.Windows.Forms.GroupBox()
      Me.lbl_error = New System.Windows.Forms.Label()
      Me.Label2 = New System.Windows.Forms.Label()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.nud_maxlength = New System.Windows.Forms.NumericUpDown()
      Me.nud_minlength = New System.Windows.Forms.NumericUpDown()
      Me.cb_savepasswords = New System.Windows.Forms.CheckBox()
      Me.tb_fixedpassword = New System.Windows.Forms.TextBox()
      Me.rb_randompassword = New System.Windows.Forms.RadioButton()
      Me.rb_onepassword = New System.Windows.Forms.RadioButton()
      Me.btn_save = New System.Windows.Forms.Button()
      Me.GroupBox1.SuspendLayout()
      CType(Me.nud_maxlength, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.nud_minlength, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'GroupBox1
      '
      Me.GroupBox1.BackColor = System.Drawing.Color.White
      Me.GroupBox1.Controls.Add(Me.lbl_error)
      Me.GroupBox1.Controls.Add(Me.Label2)
      Me.GroupBox1.Controls.Add(Me.Label1)
      Me.GroupBox1.Controls.Add(Me.nud_maxlength)
      Me.GroupBox1.Controls.Add(Me.nud_minlength)
      Me.GroupBox1.Controls.Add(Me.cb_savepasswords)
      Me.GroupBox1.Controls.Add(Me.tb_fixedpassword)
      Me.GroupBox1.Controls.Add(Me.rb_randompassword)
      Me.GroupBox1.Controls.Add(Me.rb_onepassword)
      Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Size = New System.Drawing.Size(773, 77)
      Me.GroupBox1.TabIndex = 0
      Me.GroupBox1.TabStop = False
      Me.GroupBox1.Text = "Password settings"
      '
      'lbl_error
      '
      Me.lbl_error.AutoSize = True
      Me.lbl_error.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lbl_error.ForeColor = System.Drawing.Color.Red
      Me.lbl_error.Location = New System.Drawing.Point(495, 23)
      Me.lbl_error.Name = "lbl_error"
      Me.lbl_error.Size = New System.Drawing.Size(34, 13)
      Me.lbl_error.TabIndex = 8
      Me.lbl_error.Text = "Error"
      '
      'Label2
      '
      Me.Label2.AutoSize = True
      Me.Label2.Location = New System.Drawing.Point(422, 47)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(59, 13)
      Me.Label2.TabIndex = 7
      Me.Label2.Text = "Max length"
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.Location = New System.Drawing.Point(292, 47)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(56, 13)
      Me.Label1.TabIndex = 6
      Me.Label1.Text = "Min length"
      '
      'nud_maxlength
      '
      Me.nud_maxlength.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "psw_maxlength", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
      Me.nud_maxlength.Enabled = False
      Me.nud_maxlength.Location = New System.Drawing.Point(484, 45)
      Me.nud_maxlength.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
      Me.nud_maxlength.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
      Me.nud_maxlength.Name = "nud_maxlength"
      Me.nud_maxlength.Size = New System.Drawing.Size(41, 20)
      Me.nud_maxlength.TabIndex = 5
      Me.nud_maxlength.Value = My.MySettings.Default.psw_maxlength
      '
      'nud_minlength
      '
      Me.nud_minlength.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "psw_minlength", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
      Me.nud_minlength.Enabled = False
      Me.nud_minlength.Location = New System.Drawing.Point(354, 45)
      Me.nud_minlength.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
      Me.nud_minlength.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
      Me.nud_minlength.Name = "nud_minlength"
      Me.nud_minlength.Size = New System.Drawing.Size(41, 20)
      Me.nud_minlength.TabIndex = 4
      Me.nud_minlength.Value = My.MySettings.Default.psw_minlength
      '
      'cb_savepasswords
      '
      Me.cb_savepasswords.AutoSize = True
      Me.cb_savepasswords.Checked = My.MySettings.Default.psw_savepasswords
      Me.cb_savepasswords.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "psw_savepasswords", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
      Me.cb_savepasswords.Enabled = False
      Me.cb_savepasswords.Location = New System.Drawing.Point(567, 46)
      Me.cb_savepasswords.Name = "cb_savepasswords"
      Me.cb_savepasswords.Size = New System.Drawing.Size(185, 17)
      Me.cb_savepasswords.TabIndex = 3
      Me.cb_savepasswords.Text = "Save user/passwords in a text file"
      Me.cb_savepasswords.UseVisualStyleBackColor = True
      '
      'tb_fixedpassword
      '
      Me.tb_fixedpassword.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "psw_password", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
      Me.tb_fixedpassword.Location = New System.Drawing.Point(258, 20)
      Me.tb_fixedpassword.Name = "tb_fixedpassword"
      Me.tb_fixedpassword.Size = New System.Drawing.Size(220, 20)
      Me.tb_fixedpassword.TabIndex = 2
      Me.tb_fixedpassword.Text = My.MySettings.Default.psw_password
      '
      'rb_randompassword
      '
      Me.rb_randompassword.AutoSize = True
      Me.rb_randompassword.Location = New System.Drawing.Point(16, 45)
      Me.rb_randompassword.Name = "rb_randompassword"
      Me.rb_randompassword.Size = New System.Drawing.Size(235, 17)
      Me.rb_randompassword.TabIndex = 1
      Me.rb_randompassword.Text = "Create a random password for each account"
      Me.rb_randompassword.UseVisualStyleBackColor = True
      '
      'rb_onepassword
      '
      Me.rb_onepassword.AutoSize = True
      Me.rb_onepassword.Checked = My.MySettings.Default.psw_one
      Me.rb_onepassword.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "psw_one", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
      Me.rb_onepassword.Location = New System.Drawing.Point(16, 19)
      Me.rb_onepassword.Name = "rb_onepassword"
      Me.rb_onepassword.Size = New System.Drawing.Size(202, 17)
      Me.rb_onepassword.TabIndex = 0
      Me.rb_onepassword.TabStop = True
      Me.rb_onepassword.Text = "Use 1 password for all new accounts:"
      Me.rb_onepassword.UseVisualStyleBackColor = True
      '
      'btn_save
      '
      Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btn_save.BackColor = System.Drawing.Color.SkyBlue
      Me.btn_save.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.btn_save.Location = New System.Drawing.Point(502, 515)
      Me.btn_save.Name = "btn_save"
      Me.btn_save.Size = New System.Drawing.Size(283, 69)
      Me.btn_save.TabIndex = 16
      Me.btn_save.Text = "SAVE"
      Me.btn_save.UseVisualStyleBackColor = False
      '
      'pc_extra
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackgroundImage = My.Resources.Resources.mainbtn_bg_6_rev
      Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
      Me.Controls.Add(Me.btn_save)
      Me.Controls.Add(Me.GroupBox1)
      Me.DoubleBuffered = True
      Me.Name = "pc_extra"
      Me.Size = New System.Drawing.Size(800, 600)
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      CType(Me.nud_maxlength, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.nud_minlength, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_fixedpassword As System.Windows.Forms.TextBox
    Friend WithEvents rb_randompassword As System.Windows.Forms.RadioButton
    Friend WithEvents rb_onepassword As System.Windows.Forms.RadioButton
    Friend WithEvents cb_savepasswords As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nud_maxlength As System.Windows.Forms.NumericUpDown
    Friend WithEvents nud_minlength As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_error As System.Windows.Forms.Label
    Friend WithEvents btn_save As System.Windows.Forms.Button

End Class
