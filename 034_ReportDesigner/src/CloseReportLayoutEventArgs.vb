' Event data for DesignerClosing, carrying the report being closed.
Imports System.Data.OleDb
Public Class CloseReportLayoutEventArgs
    Inherits EventArgs
    Public report As myccReport
End Class
