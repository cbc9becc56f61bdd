' Compiles an agent performance indicator's formula against Struct_Agent records and gates it on
' the SERVER_Alarms feature. Compile first rebuilds the parser through PlainCompile. A parse error
' makes State Invalid; otherwise the booked features decide between Initialized and NotLicensed.
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports wellevex.MCCParser
Imports ProtoBuf

<ProtoContract>
Public Class AgentPerformanceIndicator
Inherits PerformanceIndicator

Public Sub New()
    MyBase.New()

    Me.PerformanceIndicatorType = PerformanceIndicatorType.Agent
End Sub

Public Overrides Sub Compile()
    PlainCompile()
    If String.IsNullOrEmpty(Me.Parser.ErrorString) Then
        If Licensing IsNot Nothing Then
            If FeatureSetRequester Is Nothing Then
                FeatureSetRequester = New FeatureSetRequester(UserType.Server, StringKey, Name, Licensing)
            End If
            ' The feature is requested on every compile. Only a feature that ends up booked, not
            ' one merely requested, gives Initialized.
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
    ' The string "Row" is passed to the parser together with the Struct_Agent type argument and
    ' the shared symbols.
    Parser = New ParameterExpressionParser(Of Struct_Agent)(Formula, PerformanceIndicatorData.Symbols, ValidResultTypes, "Row")
    Parser.Compile()
End Sub

End Class
