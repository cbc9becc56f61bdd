' Grid control for a severity mapping view that fills its parent and formats cell text through the
' Localizer. TimeSpan, date and enum values get localized display text, while other types keep the
' grid's own text. Cell editor requests are passed on unchanged through the CellEdit event, so the
' hosting code can choose the editor.
Imports wellevex.Localization

Public Class SeverityMappingViewControl
    Public Event CellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)

    Public Order As VellaTo.AlarmSystem.ValueOrder

    Public Sub New()
        InitializeComponent()

        Me.Dock = DockStyle.Fill
    End Sub

    Private Sub MappingView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles MappingView.CustomDrawCell
        Try
            ' A Nothing cell value makes GetType throw; the empty Catch then leaves the default
            ' display text.
            Select Case e.CellValue.[GetType]
                Case GetType(TimeSpan)
                    e.DisplayText = Localizer.Localize(CType(e.CellValue, TimeSpan))
                Case GetType(Date), GetType(DateTime)
                    e.DisplayText = Localizer.Localize(CType(e.CellValue, DateTime))
                Case Else
                    If e.CellValue.[GetType].IsEnum Then
                        ' localize enum display
                        e.DisplayText = Localizer.Localize(DirectCast(e.CellValue, System.Enum))
                    End If
            End Select
        Catch ex As Exception
            ' leave 'er go!
        End Try
    End Sub

    Private Sub MappingView_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles MappingView.CustomRowCellEdit
        RaiseEvent CellEdit(sender, e)
    End Sub
End Class
