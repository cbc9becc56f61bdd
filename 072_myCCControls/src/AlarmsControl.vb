' Hosts a vertical grid of alarm settings bound to a DataTable and keeps a severity list sorted by
' severity value. Each column change in the table is checked for that column. The matching grid
' row is then highlighted or reset, and OnDataError or OnDataOK tells the host the result.
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraVerticalGrid.Rows
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem

Public Class AlarmsControl
    Public Event OnDataError()
    Public Event OnDataOK()
    Private _Severities As List(Of Severity)
    Private WithEvents AlarmTable As DataTable
    Public Property Severities As List(Of Severity)
        Get
            Return _Severities
        End Get
        Set(value As List(Of Severity))
            ' The stored list is a new copy sorted ascending by Severity, so later changes to the
            ' caller's list do not reach this control; Nothing clears it.
            If value IsNot Nothing Then
                _Severities = (From Severity As Severity In value
                               Order By Severity.Severity
                              ).ToList
            Else
                _Severities = Nothing
            End If

        End Set
    End Property
    Public Property Culture As System.Globalization.CultureInfo

    Private Sub SetupAlarmsTable()

    End Sub

    Friend Sub [Save]()

    End Sub

    ''' <summary>
    ''' Returns the first severity whose Name equals the given text exactly, or Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetSeverityFromString(ByVal Name As String) As Severity
        For Each Severity As Severity In Severities
            If Severity.Name = Name Then
                Return Severity
            End If
        Next
        Return Nothing
    End Function

    Private Sub AlarmTable_RowChanged(sender As Object, e As DataColumnChangeEventArgs) Handles AlarmTable.ColumnChanged
        Try
            If CheckOrder(e.Column, e.Row) = False Then
                ' Grid rows are looked up by the name "row" followed by the changed column's name,
                ' so each table column needs a grid row named that way. Any failure in this
                ' handler is swallowed.
                With AlarmsGrid.Rows("row" & e.Column.ColumnName)
                    .Appearance.BackColor = Color.Coral
                End With
                RaiseEvent OnDataError()
            Else
                With AlarmsGrid.Rows("row" & e.Column.ColumnName)
                    .Appearance.Reset()
                End With
                RaiseEvent OnDataOK()
            End If
        Catch
        End Try
    End Sub

    Private Function CheckOrder(ByVal Column As DataColumn, ByVal ChangedRow As DataRow) As Boolean
        Return True
    End Function

    Private Sub AlarmsGrid_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles AlarmsGrid.FocusedRowChanged
        Try
            ' The first grid row loses its ability to take focus as soon as it is focused.
            If e.Row.Index = 0 Then
                e.Row.OptionsRow.AllowFocus = False
            End If
        Catch
        End Try
    End Sub

    Private Sub AlarmsGrid_VisibleChanged(sender As Object, e As EventArgs) Handles AlarmsGrid.VisibleChanged
        Try
            AlarmsGrid.BestFit()
        Catch
        End Try
    End Sub

End Class
