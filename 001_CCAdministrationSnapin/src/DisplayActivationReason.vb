' Wraps an ActivationReason so that turning the wrapper into a string gives Localizer's text for
' that reason instead of the default Object.ToString result, which is the class name.
Imports VellaTo
Imports AdminAPI
Imports ClientAPI
Imports CCAdministrationShared
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports IconManager
Imports DevExpress.XtraEditors
Imports wellevex.EMail
Imports wellevex.LicensingFramework
Imports wellevex.CoreLib
Imports wellevex.Localization
Imports MimeKit
Imports DevExpress.XtraScheduler.Exchange

Public Class DisplayActivationReason
    Public ActivationReason As ActivationReason
    Public Overrides Function ToString() As String
        Return Localizer.Localize(ActivationReason)
    End Function
End Class
