' Provides the general performance indicator, whose formula is compiled with a plain
' ExpressionParser rather than a row-typed parser, under the same licensing rules as the other
' indicator kinds shown. Compile relies on PlainCompile having just replaced Parser, then maps
' parse errors and the SERVER_Alarms booking onto State.
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports wellevex.MCCParser
Imports ProtoBuf

<ProtoContract>
Public Class GeneralPerformanceIndicator
    Inherits PerformanceIndicator

    Public Sub New()
        MyBase.New()

        Me.PerformanceIndicatorType = PerformanceIndicatorType.General
    End Sub

    Public Overrides Sub Compile()
        PlainCompile()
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
        ' Unlike the other indicators, no record type or "Row" argument is passed. The parser gets
        ' only the formula, the shared Symbols and ValidResultTypes.
        Parser = New ExpressionParser(Formula, PerformanceIndicatorData.Symbols, ValidResultTypes)
        Parser.Compile()
    End Sub
End Class
