' Recurrence editor that can open read-only: with State False the constructor disables the whole
' control tree and leaves only Cancel usable, and the Shown handler enlarges the form under one
' skin.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.UI

Public Class MyAppointmentRecurrenceForm

    Public Sub New(ByVal pattern As Appointment, ByVal FirstDayOfWeek As DevExpress.XtraScheduler.FirstDayOfWeek, ByVal Controller As AppointmentFormControllerBase, ByVal State As Boolean)
        MyBase.New(pattern, FirstDayOfWeek, Controller)
        InitializeComponent()
        ' The recursive pass disables Cancel too, so it is re-enabled afterwards; OK stays off so
        ' nothing can be accepted.
        If Not State Then
            SetControlsEnabledState(Me, State)
            btnCancel.Enabled = True
            btnOk.Enabled = False
        End If
    End Sub

    Private Sub SetControlsEnabledState(ByVal Control As Control, ByVal Enabled As Boolean)
        For Each ChildControl As Control In Control.Controls
            ' Exact type match: only a plain TabControl stays enabled, while its children are
            ' still visited below.
            If Not ChildControl.GetType Is GetType(TabControl) Then
                Try
                    ChildControl.Enabled = Enabled
                Catch ex As Exception

                End Try
            End If
            If ChildControl.Controls IsNot Nothing AndAlso ChildControl.Controls.Count > 0 Then
                SetControlsEnabledState(ChildControl, Enabled)
            End If
        Next
    End Sub

    Private Sub MyAppointmentRecurrenceForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.LookAndFeel.ActiveSkinName.Contains("Metropolis") Then
            Me.Height += 20
        End If
    End Sub
End Class
