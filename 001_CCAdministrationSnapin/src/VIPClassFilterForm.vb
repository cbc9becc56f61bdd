Imports DevExpress.XtraEditors
Imports VellaTo.GeneralDefinitions
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions

''' <summary>
''' Edits one VIP class filter of the list view: its name, description, number pattern and the VIP
''' class a matching number belongs to; Save sends it to the server.
''' </summary>
Public Class VIPClassFilterForm
    Inherits XtraForm

    Public IsNew As Boolean = False
    Public VIPClassFilter As New Struct_VIPClassFilter

    Private ReadOnly AdminAPI As wellevex.AdminAPI
    Private ReadOnly NameValue As New TextEdit With {.Dock = DockStyle.Top}
    Private ReadOnly DescriptionValue As New TextEdit With {.Dock = DockStyle.Top}
    Private ReadOnly NumberFilter As New TextEdit With {.Dock = DockStyle.Top}
    Private ReadOnly VIPClassComboBox As New ComboBoxEdit With {.Dock = DockStyle.Top}
    Private WithEvents BTNSave As New SimpleButton With {.Dock = DockStyle.Right}
    Private WithEvents BTNCancel As New SimpleButton With {.Dock = DockStyle.Right}

    Public Sub New(API As wellevex.AdminAPI)
        AdminAPI = API
        Size = New Size(420, 260)
        BTNSave.Text = Localizer.Localize("BTNSave")
        BTNCancel.Text = Localizer.Localize("Cancel")
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        Buttons.Controls.AddRange({BTNSave, BTNCancel})
        For Each Item In {VIPClassComboBox, New Label With {.Text = Localizer.Localize("VIPClass"), .Dock = DockStyle.Top},
                          NumberFilter, New Label With {.Text = Localizer.Localize("RegExpression"), .Dock = DockStyle.Top},
                          DescriptionValue, New Label With {.Text = Localizer.Localize("Description"), .Dock = DockStyle.Top},
                          NameValue, New Label With {.Text = Localizer.Localize("Name"), .Dock = DockStyle.Top}}
            Controls.Add(Item)
        Next
        Controls.Add(Buttons)
    End Sub

    Private Sub VIPClassFilterForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Text = Localizer.Localize("VIPClass_Filters") & If(IsNew, "", ": " & VIPClassFilter.Name)
        NameValue.Text = VIPClassFilter.Name
        DescriptionValue.Text = VIPClassFilter.Description
        NumberFilter.Text = VIPClassFilter.RegExpression
        VIPClassComboBox.Properties.Items.AddRange(AdminAPI.VIPClasses.ToArray())
        VIPClassComboBox.SelectedItem = AdminAPI.VIPClasses.FirstOrDefault(Function(V) V.ID = VIPClassFilter.VIPClass)
    End Sub

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            VIPClassFilter.Name = NameValue.Text
            VIPClassFilter.Description = DescriptionValue.Text
            VIPClassFilter.RegExpression = NumberFilter.Text
            If VIPClassComboBox.SelectedItem IsNot Nothing Then VIPClassFilter.VIPClass = DirectCast(VIPClassComboBox.SelectedItem, Struct_VIPClass).ID
            AdminAPI.Request_Admin_Save_VIPClassFilter(VIPClassFilter)
            Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Close()
    End Sub
End Class
