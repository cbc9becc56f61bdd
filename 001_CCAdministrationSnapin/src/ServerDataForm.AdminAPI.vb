' Adds to the partial ServerDataForm window a single AdminAPI field, declared so that the form can
' receive that object's events.
Imports wellevex
Imports wellevex.Serializer
Imports VellaTo
Imports AdminAPI
Imports wellevex.LicensingFramework
Imports DevExpress.Skins
Imports DevExpress.Utils.Helpers
Imports DevExpress.XtraEditors
Imports ClientAPI
Imports CCAdministrationShared
Imports myCCReport
Imports wellevex.Messaging
Imports wellevex.Reporting
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports myCCControls
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Because of WithEvents, methods of this class can handle this field's events with Handles
    ''' clauses, and assigning a new instance moves those handlers to it automatically.
    ''' </summary>
    Private WithEvents AdminAPI As Global.wellevex.AdminAPI

End Class
