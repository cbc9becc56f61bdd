Partial Class CalendarControl
    Inherits BaseCalendarControl(Of String)

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CalendarControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "CalendarControl"
        Me.Size = New System.Drawing.Size(718, 619)
        Me.ResumeLayout(False)

    End Sub
End Class
