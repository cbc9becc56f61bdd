' Compiles conversation indicator formulas against Struct_Conversation and decides from parse
' errors and the SERVER_Alarms license whether the indicator can be used. The order is
' PlainCompile, then the error check, then an optional feature request through a
' FeatureSetRequester that is kept between compiles.
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports wellevex.MCCParser
Imports ProtoBuf

<ProtoContract>
Public Class ConversationPerformanceIndicator
    Inherits PerformanceIndicator

    Public Sub New()
        MyBase.New()

        ' The type recorded here is PerformanceIndicatorType.Contact.
        Me.PerformanceIndicatorType = PerformanceIndicatorType.Contact
    End Sub

    Public Overrides Sub Compile()
        PlainCompile()
        ' There are three outcomes. Any parse error gives Invalid. When Licensing is present but
        ' the feature is not booked, the result is NotLicensed. Otherwise the result is
        ' Initialized.
        If String.IsNullOrEmpty(Me.Parser.ErrorString) Then
            If Licensing IsNot Nothing Then
                If FeatureSetRequester Is Nothing Then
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
        Parser = New ParameterExpressionParser(Of Struct_Conversation)(Formula, PerformanceIndicatorData.Symbols, ValidResultTypes, "Row")
        Parser.Compile()
    End Sub

End Class
