' Lets the user pick a monitoring database type and shows the matching setup control in a panel.
' Each selection change disposes what the panel holds, builds a new control, stores it in the
' shared module field and records the chosen type. DatabaseType reads that recorded value back.
Imports DevExpress.XtraEditors
Imports VellaTo
Public Class MonitoringDataBaseConfigurator
  Inherits XtraUserControl
  Public Property UsedSqlDatabaseServer As String
  Public Property UsedSqlDatabase As String
  Public ReadOnly Property DatabaseType As DatabaseType
    Get
      Return DatabaseTypes.DatabaseType
    End Get
  End Property

  Private Sub RadioGroup1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DatabaseTypeRadioButton.SelectedIndexChanged
    ' Disposing a control also removes it from the panel's collection, so the count drops on each
    ' pass and the loop ends.
    Do While PanelControl1.Controls.Count > 0
      PanelControl1.Controls(0).Dispose()
    Loop
    PanelControl1.Controls.Clear()

    If DatabaseTypeRadioButton.SelectedIndex = 0 Then
      General.monitoringMsSqlServerSetupData = New MsSqlServerSetupData
      General.monitoringMsSqlServerSetupData.Header.Text = wellevex.Localization.Localizer.Localize("MonitoringDatabaseDescription")
      General.monitoringMsSqlServerSetupData.isMonitoringDatabase = True
      General.monitoringMsSqlServerSetupData.Dock = DockStyle.Fill
      General.monitoringMsSqlServerSetupData.StartSearching()
      ' The two used values are copied at selection time, so later changes to this control's
      ' properties are not passed on.
      General.monitoringMsSqlServerSetupData.UsedSqlDatabase = UsedSqlDatabase
      General.monitoringMsSqlServerSetupData.UsedSqlDatabaseServer = UsedSqlDatabaseServer
      PanelControl1.Controls.Add(General.monitoringMsSqlServerSetupData)
      DatabaseTypes.DatabaseType = DatabaseType.MSSql
    ElseIf DatabaseTypeRadioButton.SelectedIndex = 1 Then
      ' Unlike the MS SQL branch, this one sets no monitoring flag and starts no search.
      General.monitoringPostgreServerSetupData = New PostgresServerSetupData
      General.monitoringPostgreServerSetupData.Header.Text = wellevex.Localization.Localizer.Localize("MonitoringDatabaseDescription")

      General.monitoringPostgreServerSetupData.Dock = DockStyle.Fill
      PanelControl1.Controls.Add(General.monitoringPostgreServerSetupData)
      DatabaseTypes.DatabaseType = DatabaseType.PostgreSql

    Else
      Dim un As String = wellevex.Localization.Localizer.Localize("InNextVersion")

      Dim lb As New TextEdit
      lb.Text = un
      lb.Dock = DockStyle.Fill
      PanelControl1.Controls.Add(lb)
      ' Any other index shows a localized notice in a text box and stores -1, which DatabaseType
      ' then returns.
      DatabaseTypes.DatabaseType = -1
    End If
  End Sub

End Class
