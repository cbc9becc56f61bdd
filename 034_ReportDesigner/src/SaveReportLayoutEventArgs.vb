' Event data for SaveReport, carrying the active report to save.
Imports System.Data.OleDb

Public Class SaveReportLayoutEventArgs
    Inherits EventArgs
    Public report As myccReport
End Class
