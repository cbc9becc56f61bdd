' Builds and drives parts of the server data form. The special-activities grid is filled from the
' server configuration, and its cells are drawn as localized text. The maximum mail size editor is
' checked against an allowed limit while the user types. Pressing help opens the help location,
' and the two sync checkboxes decide whether the sync button is shown; disabling their group box
' clears both.
Imports VellaTo
Imports wellevex
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports CCAdministrationShared

Partial Public Class ServerDataForm
  Inherits DevExpress.XtraEditors.XtraForm

#Region "Form Initialization"


#End Region

#Region "Methods"

  Private Sub InitSpecialActivitiesGrid()
    Try
      ' Clearing columns and rows first lets this run again without a duplicate-column error or
      ' repeated rows.
      SpecialActivitiesTable.Columns.Clear()
      SpecialActivitiesTable.Rows.Clear()
      With SpecialActivitiesTable.Columns
        .Add("Activity", GetType(GeneralDefinitions.Struct_Activity))
        .Add("Use", GetType(Boolean))
        .Add("SkipInEscalation", GetType(Boolean))
      End With

      For Each SrvActivity As Integer In [Enum].GetValues(GetType(GeneralEnums.SpecialActivity))
        ' Only negative enum values become rows; zero and positive values are skipped.
        If SrvActivity < 0 Then 'Only Used uncustomizable activities
          Dim Activity As New GeneralDefinitions.Struct_Activity With {
            .ID = SrvActivity,
            .Name = Localizer.Localize(CType(SrvActivity, GeneralEnums.SpecialActivity))
          }

          Dim Row As DataRow = SpecialActivitiesTable.NewRow
          Row("Activity") = Activity
          Dim isActivated As Boolean = False
          ' KeyValuePair is a value type, so an activity missing from the configuration yields a
          ' default pair and shows as not used (False).
          isActivated = (From keyValue As KeyValuePair(Of GeneralDefinitions.Struct_Activity, Boolean) In AdminAPI.ServerConfiguration.SpecialActivitiesHandling Where keyValue.Key.ID = SrvActivity).FirstOrDefault.Value
          Row("Use") = isActivated
          Row("SkipInEscalation") = (From key As GeneralDefinitions.Struct_Activity In AdminAPI.ServerConfiguration.SpecialActivitiesHandling.Keys Where key.ID = SrvActivity).FirstOrDefault.SkipInEscalation
          SpecialActivitiesTable.Rows.Add(Row)
        End If
      Next

      ' The table is bound only after all rows are added, so the view's columns exist when the
      ' captions below are set.
      SpecialActivitiesGrid.DataSource = SpecialActivitiesTable
      SpecialActivitiesView.Columns("Activity").Caption = Localize("Activity")
      ' Only the activity column is made read-only; Use and SkipInEscalation stay editable.
      SpecialActivitiesView.Columns("Activity").RealColumnEdit.ReadOnly = True
      SpecialActivitiesView.Columns("Use").Caption = Localize("Use")
      SpecialActivitiesView.Columns("SkipInEscalation").Caption = Localize("SkipInEscalation")
    Catch ex As Exception
      SharedFunctions.AdminTrace.Error(ex)
    End Try
  End Sub

  Private Sub SpecialActivitiesView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles SpecialActivitiesView.CustomDrawCell
    Try
      ' Activity cells show the localized activity, and every other column is treated as a Boolean
      ' and shown as localized text.
      If e.Column.FieldName = "Activity" Then
        e.DisplayText = Localize(CType(e.CellValue, GeneralDefinitions.Struct_Activity))
      Else
        e.DisplayText = Localize(CType(e.CellValue, Boolean))
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Sub MaxMailSizeEB_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles MaxMailSizeEB.EditValueChanging
    Try
      Dim MaxMailSize As Integer = 0
      ' Input that is not a whole number leaves the current error text unchanged.
      If Integer.TryParse(CStr(e.NewValue), MaxMailSize) Then
        ' Example: if the allowed maximum is 10 and the user types 12, the error text has %S%
        ' replaced by 10.
        If MaxMailSize > SharedFunctions.MaxMailSizeAllowed Then
          MaxMailSizeEB.ErrorText = Localize("MaxMailSizeExceeded").Replace("%S%", SharedFunctions.MaxMailSizeAllowed.ToString)
        Else
          MaxMailSizeEB.ErrorText = String.Empty
        End If
      End If
    Catch ex As Exception
      ' If anything fails, the placeholder is filled with the localized word Error instead of the
      ' limit.
      MaxMailSizeEB.ErrorText = Localize("MaxMailSizeExceeded").Replace("%S%", Localize("Error"))
    End Try
  End Sub


#End Region

#Region "Help"

  Private Sub Help_Requested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    Try
      ' Process.Start opens the help location through the shell, so the registered handler decides
      ' what shows it.
      System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation)
    Catch ex As Exception
      SharedFunctions.AdminTrace.Error(ex)
    End Try
  End Sub


#End Region

  Private Sub SyncGroupBox_EnabledChanged(sender As Object, e As EventArgs) Handles SyncGroupBox.EnabledChanged
    If Not SyncGroupBox.Enabled Then
      ' Unchecking both boxes also triggers the checkbox handler below, which hides the button as
      ' well.
      SyncConfigCB.Checked = False
      SyncStatisticsCB.Checked = False
      BTN_Sync.Visible = False
    End If
  End Sub

  Private Sub SyncStatisticsCB_CheckedChanged(sender As Object, e As EventArgs) Handles SyncStatisticsCB.CheckedChanged, SyncConfigCB.CheckedChanged
    ' The sync button is visible whenever at least one of the two boxes is checked.
    BTN_Sync.Visible = SyncStatisticsCB.Checked Or SyncConfigCB.Checked
  End Sub

  Private Sub WebChatDefaultLanguageCombo_CustomDisplayText(sender As Object, e As DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs) Handles WebChatDefaultLanguageCombo.CustomDisplayText
  End Sub

  Private Sub TraceSettingsControl_Load(sender As Object, e As EventArgs) Handles TraceSettingsControl.Load

  End Sub

End Class
