''' <summary>
''' Implements a four-tab navigation form: the buttons in TableLayoutPanel1 each swap which user
''' control fills Panel1. Button_Selected records the active tab (1 export, 2 import, 3 import
''' groups, 4 extra). The hover and leave handlers skip the active button so its highlight survives
''' mouse movement. Each click_ routine sets Button_Selected, resets every button background,
''' highlights its own button, and then shows its panel. Each panel is created once on demand and
''' reused afterwards. Loading the form selects export first.
''' </summary>
Public Class MyAdPort


    'Const staat los van object
    Dim Button_Selected As Integer = 0
    ''' <summary>
    ''' Each panel field stays Nothing until its show routine first runs; after that the same
    ''' instance is reused, so whatever a panel holds is kept while the user switches tabs.
    ''' </summary>
    Dim myExport_pc As pc_export
    Dim myImport_pc As pc_import
    Dim myImportGroups_pc As pc_importgroups
    Dim myExtra_pc As pc_extra


    ''' <summary>
    ''' Selecting export here means Panel1 is never empty and Button_Selected never stays 0 once the
    ''' form is shown.
    ''' </summary>
    Private Sub MyAdPort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call click_export()

    End Sub

    ''' <summary>
    ''' The loop variable is typed Button, so every child of TableLayoutPanel1 must be a Button for
    ''' the cast in For Each to succeed.
    ''' </summary>
    Private Sub setAllButtonBackgrounds_default()

        Dim btn As Button
        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_2

        For Each btn In TableLayoutPanel1.Controls
            btn.BackgroundImage = bg
        Next


    End Sub

    Private Sub btn_Export_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.MouseHover

        ' Exiting when this button is active keeps its selected background; without the check,
        ' hovering would replace the highlight with the hover image.
        If Button_Selected = 1 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_7

        btn_Export.BackgroundImage = bg


    End Sub

    Private Sub btn_Export_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.MouseLeave

        ' Leaving restores the default image only on inactive buttons, so the active highlight is
        ' not erased.
        If Button_Selected = 1 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_2

        btn_Export.BackgroundImage = bg

    End Sub

    Private Sub btn_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.Click
        Call click_export()
    End Sub

    ''' <summary>
    ''' Button_Selected is set before the backgrounds change so later hover events on this button
    ''' are ignored. The reset must come before the highlight, or the reset would wipe it. For
    ''' example, after click_import Button_Selected is 2: hovering btn_Export (1 is not 2) shows the
    ''' hover image, while hovering btn_Import exits at once.
    ''' </summary>
    Public Sub click_export()

        'Waardes
        Button_Selected = 1

        'Uiterlijk
        Call setAllButtonBackgrounds_default()
        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_6
        btn_Export.BackgroundImage = bg

        'Content Panel
        Call showExport()

    End Sub


    Private Sub btn_Import_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Import.MouseHover

        If Button_Selected = 2 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_7

        btn_Import.BackgroundImage = bg


    End Sub

    Private Sub btn_Import_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Import.MouseLeave

        If Button_Selected = 2 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_2

        btn_Import.BackgroundImage = bg


    End Sub
    Private Sub btn_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Import.Click

        Call click_import()

    End Sub

    ''' <summary>
    ''' This follows the same sequence as click_export, with index 2 and the import panel.
    ''' </summary>
    Public Sub click_import()

        'Waardes
        Button_Selected = 2

        'Uiterlijk
        Call setAllButtonBackgrounds_default()
        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_6
        btn_Import.BackgroundImage = bg

        'Content Panel
        Call showImport()

    End Sub


    Private Sub btn_ImportGroups_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImportGroups.MouseHover

        If Button_Selected = 3 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_7

        btn_ImportGroups.BackgroundImage = bg


    End Sub

    Private Sub btn_ImportGroups_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImportGroups.MouseLeave

        If Button_Selected = 3 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_2

        btn_ImportGroups.BackgroundImage = bg

    End Sub
    Private Sub btn_ImportGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImportGroups.Click

        Call click_importgroups()

    End Sub

    ''' <summary>
    ''' This follows the same sequence, with index 3 and the import-groups panel.
    ''' </summary>
    Public Sub click_importgroups()

        'Waardes
        Button_Selected = 3

        'Uiterlijk
        Call setAllButtonBackgrounds_default()
        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_6
        btn_ImportGroups.BackgroundImage = bg

        'Content Panel
        Call showImportGroups()

    End Sub

    Private Sub btn_Extra_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Extra.MouseHover

        If Button_Selected = 4 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_7

        btn_Extra.BackgroundImage = bg

    End Sub

    Private Sub btn_Extra_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Extra.MouseLeave

        If Button_Selected = 4 Then Exit Sub

        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_2

        btn_Extra.BackgroundImage = bg

    End Sub

    Private Sub btn_Extra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Extra.Click
        Call click_extra()
    End Sub

    ''' <summary>
    ''' This follows the same sequence, with index 4 and the extra panel.
    ''' </summary>
    Public Sub click_extra()

        'Waardes
        Button_Selected = 4

        'Uiterlijk
        Call setAllButtonBackgrounds_default()
        Dim bg As Drawing.Image
        bg = My.Resources.Resources.mainbtn_bg_6
        btn_Extra.BackgroundImage = bg

        'Content Panel
        Call showExtra()

    End Sub

    Private Sub showExport()

        ' Lazy creation means a panel that is never selected is never constructed.
        If myExport_pc Is Nothing Then
            myExport_pc = New pc_export
        End If

        myExport_pc.AutoSize = True
        myExport_pc.Dock = DockStyle.Fill
        ' Earlier panels stay in Panel1.Controls, so all fill-docked panels overlap in the same
        ' area.
        Panel1.Controls.Add(myExport_pc)
        ' BringToFront moves this panel to the top of Panel1's z-order, making it the visible one
        ' among the overlapping docked panels.
        myExport_pc.BringToFront()


    End Sub

    Private Sub showImport()

        ' This uses the same lazy create-once pattern as showExport, so import state persists
        ' between switches.
        If myImport_pc Is Nothing Then
            myImport_pc = New pc_import
        End If

        myImport_pc.AutoSize = True
        myImport_pc.Dock = DockStyle.Fill
        Panel1.Controls.Add(myImport_pc)
        myImport_pc.BringToFront()


    End Sub
    Private Sub showImportGroups()

        ' The import-groups panel is also created only on first selection and then reused.
        If myImportGroups_pc Is Nothing Then
            myImportGroups_pc = New pc_importgroups
        End If

        myImportGroups_pc.AutoSize = True
        myImportGroups_pc.Dock = DockStyle.Fill
        Panel1.Controls.Add(myImportGroups_pc)
        myImportGroups_pc.BringToFront()


    End Sub
    Private Sub showExtra()

        ' The extra panel follows the same create-once rule; selecting it again only re-adds it
        ' and brings it to the front.
        If myExtra_pc Is Nothing Then
            myExtra_pc = New pc_extra
        End If

        myExtra_pc.AutoSize = True
        myExtra_pc.Dock = DockStyle.Fill
        Panel1.Controls.Add(myExtra_pc)
        myExtra_pc.BringToFront()


    End Sub
End Class
