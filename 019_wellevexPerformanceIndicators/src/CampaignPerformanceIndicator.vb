' Gives campaign performance indicators a formula parser typed to Struct_Campaign and a compile
' step that derives State from parse errors and licensing. Compile assumes PlainCompile has set
' Parser before ErrorString is read.
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports wellevex.MCCParser
Imports ProtoBuf

<ProtoContract>
Public Class CampaignPerformanceIndicator
Inherits PerformanceIndicator

Public Sub New()
    MyBase.New()

    Me.PerformanceIndicatorType = PerformanceIndicatorType.Campaign
End Sub

Public Overrides Sub Compile()
    PlainCompile()
    If String.IsNullOrEmpty(Me.Parser.ErrorString) Then
        ' With no Licensing object the licensing check is skipped, so a formula that parses is
        ' enough for Initialized.
        If Licensing IsNot Nothing Then
            If FeatureSetRequester Is Nothing Then
                ' Built from StringKey and Name on first use and kept for later compiles, so a
                ' renamed indicator keeps its first requester.
                FeatureSetRequester = New FeatureSetRequester(UserType.Server, StringKey, Name, Licensing)
            End If
            FeatureSetRequester.RequestFeatureSet({FeatureType.SERVER_Alarms})

            If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_Alarms) Then
                Me.State = PerformanceIndicatorState.Initialized
            Else
                Me.State = PerformanceIndicatorState.NotLicensed
            End If
        Else
            Me.State = PerformanceIndicatorState.Initialized
        End If
    Else
        Me.State = PerformanceIndicatorState.Invalid
    End If
End Sub

Public Overrides Sub PlainCompile()
    Parser = New ParameterExpressionParser(Of Struct_Campaign)(Formula, PerformanceIndicatorData.Symbols, ValidResultTypes, "Row")
    Parser.Compile()
End Sub

End Class
