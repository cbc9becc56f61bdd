' Defines a performance indicator whose formula is compiled against Struct_ACD records and whose
' readiness depends on the SERVER_Alarms license. Compile runs PlainCompile, then reads the
' parser's error string and sets State to Invalid, NotLicensed or Initialized.
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports wellevex.MCCParser
Imports ProtoBuf

<ProtoContract>
Public Class ACDPerformanceIndicator
    Inherits PerformanceIndicator

    Public Sub New()
        MyBase.New()

        Me.PerformanceIndicatorType = PerformanceIndicatorType.ACD
    End Sub

    ''' <summary>
    ''' PlainCompile must run first because it replaces Parser, and only then is ErrorString
    ''' current. When Licensing is Nothing, the feature check is skipped and a formula that parses
    ''' is enough for Initialized.
    ''' </summary>
    Public Overrides Sub Compile()
        PlainCompile()
        If String.IsNullOrEmpty(Me.Parser.ErrorString) Then
            If Licensing IsNot Nothing Then
                If FeatureSetRequester Is Nothing Then
                    ' Created on the first compile and reused by later compiles.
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
        Parser = New ParameterExpressionParser(Of Struct_ACD)(Formula, PerformanceIndicatorData.Symbols, ValidResultTypes, "Row")
        Parser.Compile()
    End Sub

End Class
