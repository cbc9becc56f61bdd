' Declares the Datenblatt_EN class with an empty body and no members.
Imports DevExpress.XtraReports.UI

Public Class Datenblatt_EN

End Class
