''' <summary>
''' Checks the password-settings panel against the program's stored settings. A fixed password under
''' 8 characters turns its box OrangeRed, shows the reason, and is refused on save, leaving the
''' stored password unchanged. A minimum raised above the maximum pulls the maximum up with it, and
''' the saved values survive a reload.
''' </summary>
Public Class ExtraTests
    Private Shared ReadOnly Settings As Global.Active_Directory.My.MySettings = Global.Active_Directory.My.MySettings.Default

    <Fact>
    Public Sub AWeakFixedPasswordIsRefusedWithItsReasonAndNotSaved()
        Using main As New MyAdPort()
            Dim panel As pc_extra = OpenPanel(Of pc_extra)(main, main.btn_Extra)
            Dim saved As String = Settings.psw_password
            ' Abc1! is five characters long, under the 8 that the message asks for.
            panel.tb_fixedpassword.Text = "Abc1!"
            Assert.Equal(Drawing.Color.OrangeRed, panel.tb_fixedpassword.BackColor)
            Assert.True(panel.lbl_error.Visible)
            Assert.Equal("Password should be at least 8 characters", panel.lbl_error.Text)
            panel.btn_save.PerformClick()
            Assert.Contains("Please provide a valid fixed password or use the random generator", Ui.Messages())
            Assert.Equal(saved, Settings.psw_password)

            panel.tb_fixedpassword.Text = "Abcdefg1"
            Assert.Equal(Drawing.Color.LightGreen, panel.tb_fixedpassword.BackColor)
            Assert.False(panel.lbl_error.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSettingsAreKeptAndAMinimumAboveTheMaximumRaisesIt()
        Try
            Using main As New MyAdPort()
                Dim panel As pc_extra = OpenPanel(Of pc_extra)(main, main.btn_Extra)
                panel.rb_randompassword.Checked = True
                panel.nud_minlength.Value = 14
                Assert.Equal(14D, panel.nud_maxlength.Value)
                panel.cb_savepasswords.Checked = True
                panel.btn_save.PerformClick()
                Assert.Contains("Settings saved", Ui.Messages())
            End Using
            ' Reload reads the stored values back, so the asserts check what the save wrote rather
            ' than the values still in memory.
            Settings.Reload()
            Assert.False(Settings.psw_one)
            Assert.Equal(14D, Settings.psw_minlength)
            Assert.Equal(14D, Settings.psw_maxlength)
            Assert.True(Settings.psw_savepasswords)
        Finally
            ' Stores fixed values again even when an assert fails, so a later test does not start
            ' from this test's 14 and 14 or with saved passwords on.
            Settings.psw_one = True
            Settings.psw_savepasswords = False
            Settings.psw_minlength = 8
            Settings.psw_maxlength = 10
            Settings.psw_password = "Pa$$w0rd"
            Settings.Save()
        End Try
    End Sub
End Class
