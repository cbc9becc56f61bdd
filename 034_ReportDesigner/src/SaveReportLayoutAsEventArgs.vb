' Event data for SaveReportAs, carrying the active report to save.
Imports System.Data.OleDb

Public Class SaveReportLayoutAsEventArgs
    Inherits EventArgs
    Public report As myccReport
End Class
