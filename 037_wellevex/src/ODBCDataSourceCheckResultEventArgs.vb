''' <summary>
''' Reports an ODBC data source check for a campaign: a tri-state success, an error message and a
''' contact.
''' </summary>
Public Class ODBCDataSourceCheckResultEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public CampaignID As Integer
    Public Success As TriState
    Public ErrorMessage As String
    Public Customer As VellaTo.GeneralDefinitions.Struct_Contact


#End Region

End Class
