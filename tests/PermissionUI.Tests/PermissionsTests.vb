Imports DevExpress.XtraEditors
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

Public Class PermissionsTests
    <Fact>
    Public Sub CheckedBoxesOnAShownFormReachTheCaller()
        Using form As New Form(), panel As New PermissionUI.GeneralPermissions With {.Dock = DockStyle.Fill}
            form.Controls.Add(panel)
            form.Show()
            Application.DoEvents()
            Dim see = CType(panel.Controls(General_PermissionElement.Skill_Configuration.ToString & "See"), CheckEdit)
            Dim change = CType(panel.Controls(General_PermissionElement.Skill_Configuration.ToString & "Change"), CheckEdit)

            ' Checking Change forces See on and locks it.
            change.Checked = True
            Assert.True(see.Checked)
            Assert.False(see.Enabled)
            Dim result = panel.PermissionSet
            Assert.Equal(Base.Permission.Full, result(General_PermissionElement.Skill_Configuration).Permission)
            Assert.Equal(Base.Permission.None, result(General_PermissionElement.Agent_Configuration).Permission)
        End Using
    End Sub

    <Fact>
    Public Sub AssignedSetIsShownInTheBoxes()
        Using panel As New PermissionUI.ACDPermissions()
            Dim given As New PermissionSet(Of ACD_PermissionElement)
            given.Add(ACD_PermissionElement.QuickPick, Base.Permission.Read)
            panel.PermissionSet = given
            Assert.True(CType(panel.Controls("QuickPickSee"), CheckEdit).Checked)
            Assert.False(CType(panel.Controls("QuickPickChange"), CheckEdit).Checked)
            Assert.False(CType(panel.Controls("ManualOpenSee"), CheckEdit).Checked)
        End Using
    End Sub
End Class
