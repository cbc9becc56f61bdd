' Holds main window size constants and the monitoring setup controls that the configurator creates
' for the selected database type.
Imports DevExpress.XtraEditors
Imports VellaTo
Imports Microsoft.Data.SqlClient
Imports Server_Wizard.XmlData

Module General
  Public Const MainWindowXSize As Int32 = 400
  Public Const MainWindowYSize As Int32 = 350
  Public monitoringMsSqlServerSetupData As MsSqlServerSetupData
  Public monitoringPostgreServerSetupData As PostgresServerSetupData
End Module
