Public Class TestDragDropListsForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim aa As New DragDrop_HolidayListControl
        ' This runtime list is added on top of the designer's DragDrop_HolidayList1 and fills the
        ' form.
        aa.Dock = DockStyle.Fill
        Me.Controls.Add(aa)

        ' Adds 21 sample calendars, "Holiday 0" through "Holiday 20".
        For n As Integer = 0 To 20
            Dim newCalendar As New VellaTo.GeneralDefinitions.Struct_HolidayCalendar
            With newCalendar
                .Name = "Holiday " & n
            End With
            aa.AvailableElements.Items.Add(newCalendar)
        Next
    End Sub

End Class
