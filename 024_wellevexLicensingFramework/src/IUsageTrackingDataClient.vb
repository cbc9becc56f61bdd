' Service client that uploads usage tracking data and queries a system's tracking start date.
Imports System.Threading.Tasks

Public Interface IUsageTrackingDataClient
    Inherits ICustomerClient

    Function SendUsageTrackingData(usageTrackingData As UsageTrackingDataModel) As Task(Of Boolean)
    Function GetUsageTrackingDataStartDate(systemIdentifier As String) As Task(Of Date)
End Interface
