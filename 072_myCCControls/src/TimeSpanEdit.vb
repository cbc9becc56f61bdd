''' <summary>
''' Edits a time of day as a TimeSpan on top of a DevExpress text editor, keeping a fixed size and
''' an hour-minute mask that can include seconds.
''' </summary>
Public Class TimeSpanEdit
    Public Property EditTimeSpan() As TimeSpan
        Get
            ' Returning Nothing as a TimeSpan yields TimeSpan.Zero, so an empty editor reads back
            ' as 00:00.
            If Me.EditValue Is Nothing Then Return Nothing
            If TypeOf (Me.EditValue) Is TimeSpan Then Return CType(Me.EditValue, TimeSpan)
            Return CDate(Me.EditValue).TimeOfDay
        End Get
        Set(ByVal value As TimeSpan)
            ' Spans of 24 hours or more roll into a later date, and the getter drops those days,
            ' so 25:00 reads back as 01:00.
            Me.EditValue = Today.Add(value)
        End Set
    End Property

    Public Sub SetMask(ByVal showSeconds As Boolean)
        If showSeconds Then
            DirectCast(Me.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "HH:mm:ss"
            Return
        End If
        DirectCast(Me.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "HH:mm"
        Return
    End Sub

    Public Sub New()
        Me.InitializeComponent()
        DirectCast(Me.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.UseMaskAsDisplayFormat = True
        DirectCast(Me.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "HH:mm:ss"
        MaximumSize = New Size(67, 21)
        MinimumSize = New Size(67, 21)
    End Sub
End Class
