Imports DevExpress.XtraEditors
Imports wellevex.Localization
Imports wellevex.PerformanceIndicators
Imports CCAdministrationShared.SharedFunctions

''' <summary>
''' Edits one performance indicator of the list view (a new one of the type the list's Add entry
''' names, or an existing one): its name, description and formula; Save sends it to the server.
''' </summary>
Public Class PerformanceIndicatorForm
    Inherits XtraForm

    Private ReadOnly AdminAPI As wellevex.AdminAPI
    Private ReadOnly NameValue As New TextEdit With {.Dock = DockStyle.Top}
    Private ReadOnly DescriptionValue As New TextEdit With {.Dock = DockStyle.Top}
    Private ReadOnly FormulaValue As New MemoEdit With {.Dock = DockStyle.Fill}
    Private WithEvents BTNSave As New SimpleButton With {.Dock = DockStyle.Right}
    Private WithEvents BTNCancel As New SimpleButton With {.Dock = DockStyle.Right}

    ''' <summary>The indicator shown; Save writes the edited fields back into it.</summary>
    Public Property PerformanceIndicator As PerformanceIndicator

    Public Sub New(API As wellevex.AdminAPI, Type As VellaTo.AlarmSystem.PerformanceIndicatorType)
        AdminAPI = API
        Text = Localizer.Localize("PerformanceIndicatorForm") & ": " & Localizer.Localize(Type)
        Size = New Size(480, 360)
        BTNSave.Text = Localizer.Localize("BTNSave")
        BTNCancel.Text = Localizer.Localize("Cancel")
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        Buttons.Controls.AddRange({BTNSave, BTNCancel})
        Controls.Add(FormulaValue)
        Controls.Add(New Label With {.Text = Localizer.Localize("Formula"), .Dock = DockStyle.Top})
        Controls.Add(DescriptionValue)
        Controls.Add(New Label With {.Text = Localizer.Localize("Description"), .Dock = DockStyle.Top})
        Controls.Add(NameValue)
        Controls.Add(New Label With {.Text = Localizer.Localize("Name"), .Dock = DockStyle.Top})
        Controls.Add(Buttons)
    End Sub

    Private Sub PerformanceIndicatorForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        NameValue.Text = PerformanceIndicator.Name
        DescriptionValue.Text = PerformanceIndicator.Description
        FormulaValue.Text = PerformanceIndicator.Formula
    End Sub

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            PerformanceIndicator.Name = NameValue.Text
            PerformanceIndicator.Description = DescriptionValue.Text
            PerformanceIndicator.Formula = FormulaValue.Text
            AdminAPI.Request_Save_PerformanceIndicator(PerformanceIndicator)
            Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Close()
    End Sub
End Class
