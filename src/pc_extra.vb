''' <summary>
''' Password-mode settings form: the user picks either one fixed password or random passwords with a
''' length range. Each edit of the fixed password is checked by pswClass, and the result is kept in
''' a flag that decides whether Save stores the settings or reloads them.
''' </summary>
Public Class pc_extra
   ''' <summary>
   ''' Starts False, so fixed mode cannot be saved until the box has been edited and passed the
   ''' check.
   ''' </summary>
   Private _isValidPassword As Boolean = False

   Private Sub pc_extra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      If My.Settings.psw_one Then
         rb_onepassword.Checked = True
      Else
         rb_randompassword.Checked = True
      End If
   End Sub
   Private Sub nud_minlength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nud_minlength.ValueChanged
      ' Keeps the maximum length from being set below the minimum.
      nud_maxlength.Minimum = nud_minlength.Value
   End Sub

   Private Sub rb_randompassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_randompassword.CheckedChanged
      tb_fixedpassword.Enabled = rb_onepassword.Checked
      nud_minlength.Enabled = rb_randompassword.Checked
      nud_maxlength.Enabled = rb_randompassword.Checked
      cb_savepasswords.Enabled = rb_randompassword.Checked
   End Sub

   Private Sub tb_fixedpassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_fixedpassword.TextChanged
      Dim myPsw As pswClass
      lbl_error.Visible = False
      myPsw = New pswClass(tb_fixedpassword.Text)
      If Not myPsw.checkPasswordStrength Then
         _isValidPassword = False
         tb_fixedpassword.BackColor = Color.OrangeRed
         lbl_error.Text = myPsw.myError
         lbl_error.Visible = True
      Else
         _isValidPassword = True
         tb_fixedpassword.BackColor = Color.LightGreen
         lbl_error.Text = ""
         lbl_error.Visible = False
      End If
   End Sub

   Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
      ' Saving is blocked only for fixed mode with a failing password; Reload reverts My.Settings
      ' to the last saved values.
      If rb_onepassword.Checked And Not _isValidPassword Then
         MessageBox.Show("Please provide a valid fixed password or use the random generator")
         My.Settings.Reload()
      Else
         My.Settings.Save()
         MessageBox.Show("Settings saved")
      End If
   End Sub
End Class
