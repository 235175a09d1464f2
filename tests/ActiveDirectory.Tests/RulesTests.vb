Imports System.Reflection

''' <summary>The rules that the jobs rest on.</summary>
Public Class RulesTests
    <Fact>
    Public Sub GeneratedPasswordsKeepWithinTheirLengths()
        ' Two hundred tries sample the random length; each must lie within 9 to 12 inclusive.
        For i As Integer = 1 To 200
            Assert.InRange(pswClass.Generate(9, 12).Length, 9, 12)
        Next
        ' Equal bounds leave one possible length.
        Assert.Equal(11, pswClass.Generate(11, 11).Length)
    End Sub

    <Fact>
    Public Sub APasswordMayLackOneKindOfCharacterButNotTwo()
        ' abcdefg1 has lowercase and a digit but lacks both uppercase and special characters, so
        ' it fails; Abcdefg1 lacks only special characters and passes.
        Dim weak As New pswClass("abcdefg1")
        Assert.False(weak.checkPasswordStrength())
        Assert.Equal("Password is not complex enough", weak.myError)
        Assert.True(New pswClass("Abcdefg1").checkPasswordStrength())
    End Sub

    <Fact>
    Public Sub SetADPropertySkipsEmptyValuesSplitsOnSemicolonsAndCountsFailures()
        For Each panel As Type In {GetType(pc_import), GetType(pc_importgroups)}
            Dim setProperty As MethodInfo = panel.GetMethod("SetADProperty")
            ' The counter is private and shared, so it is reached by reflection and reset to zero
            ' for each panel type.
            Dim errors As FieldInfo = panel.GetField("errorCounter", BindingFlags.NonPublic Or BindingFlags.Static)
            errors.SetValue(Nothing, 0)
            ' Children.Add creates an entry without committing it, so the assertions read its
            ' property cache.
            Dim entry As DirectoryEntry = New DirectoryEntry(Domain).Children.Add("CN=rules" & Run, "group")
            setProperty.Invoke(Nothing, {entry, "description", ""})
            setProperty.Invoke(Nothing, {entry, "description", Nothing})
            ' Both an empty string and Nothing must leave the property unset.
            Assert.False(entry.Properties.Contains("description"))
            setProperty.Invoke(Nothing, {entry, "member", "CN=a,DC=example;CN=b,DC=example"})
            ' Semicolons split the value into separate values, kept in order.
            Assert.Equal({"CN=a,DC=example", "CN=b,DC=example"}, entry.Properties("member").Cast(Of Object))
            setProperty.Invoke(Nothing, {entry, "mail", "one@example.com"})
            setProperty.Invoke(Nothing, {entry, "mail", "two@example.com"})
            ' A second call replaces the value rather than adding to it.
            Assert.Equal({"two@example.com"}, entry.Properties("mail").Cast(Of Object))
            Assert.Equal(0, errors.GetValue(Nothing))
            ' A Nothing entry makes the write fail; the failure is counted instead of thrown, or
            ' Invoke would raise.
            setProperty.Invoke(Nothing, {Nothing, "mail", "three@example.com"})
            Assert.Equal(1, errors.GetValue(Nothing))
        Next
        ' The log line names both the value and the property that failed.
        Assert.Contains("error adding VALUE three@example.com to PROPERTY mail", File.ReadAllText(Path.Combine(Here, "Logfiles", "error_log.txt")))
    End Sub

    ''' <summary>Reads the file named in the panel's box as Browse does, for each file in turn.</summary>
    Private Shared Sub Read(ByVal panel As Control, ByVal box As TextBox, ParamArray files As String())
        For Each file As String In files
            box.Text = file
            ' readSelectedXml is private, so it is called by reflection; it reads the path that
            ' was just put into the box.
            panel.GetType().GetMethod("readSelectedXml", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(panel, Nothing)
        Next
    End Sub

    <Fact>
    Public Sub AnImportPanelRefusesTheOtherKindOfFileAMissingFileAndNoFile()
        Dim users As String = WriteTable("ADResults", {"cn"}, {"x"})
        Dim groups As String = WriteTable("ADGroupResults", {"samaccountname"}, {"x"})
        ' The three texts in the order the files are read below: the other panel's file, a missing
        ' file, then an empty path.
        Dim refused As String() = {"Invalid scheme name. Please make sure you've selected the export user file", "The selected file couldn't be found", "Please select a valid XML file first"}
        Using main As New MyAdPort()
            Dim userPanel As pc_import = OpenPanel(Of pc_import)(main, main.btn_Import)
            ' Enabled beforehand so the assertion shows that the refusals turned the button off.
            userPanel.btn_import.Enabled = True
            ' The user panel gets the group file first, the kind it must refuse.
            Read(userPanel, userPanel.importfile, groups, users & ".missing", "")
            Assert.False(userPanel.btn_import.Enabled)
            ' Exactly three boxes are expected, one per refused file, in that order.
            Assert.Equal(refused, Ui.Messages())

            Dim groupPanel As pc_importgroups = OpenPanel(Of pc_importgroups)(main, main.btn_ImportGroups)
            groupPanel.btn_import.Enabled = True
            ' The group panel is given the user file, so the same three refusals must appear.
            Read(groupPanel, groupPanel.importfile, users, groups & ".missing", "")
            Assert.False(groupPanel.btn_import.Enabled)
            Assert.Equal(refused, Ui.Messages())
        End Using
    End Sub
End Class
