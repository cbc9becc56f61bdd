' Defines the alarm and severity records serialized with protobuf-net, plus two exception types
' that only carry a message. Struct_Alarm gets a fresh GUID string as its identity when
' constructed and exposes it as ID and as the IHasStringKey key. Its filter check hides only
' manually closed alarms, unless the filter asks for them. Severity compares, hashes and indexes
' by its numeric Severity level, while its key is the string form of its ID, so two records can be
' equal yet have different keys.
Imports System.Runtime.CompilerServices
Imports wellevex

Namespace AlarmSystem

    Public Class CombineException
        Inherits Exception

        Public Sub New(Message As String)
            MyBase.New(Message)
        End Sub

    End Class

    Public Class WrongOrderAddedException
        Inherits Exception

        Public Sub New(Message As String)
            MyBase.New(Message)
        End Sub

    End Class

    ''' <summary>
    ''' The ProtoMember numbers below are each field's wire identity: renaming a property keeps
    ''' compatibility, but renumbering or reusing a number breaks reading data written earlier.
    ''' EnumPassthru lets enum values that have no named member pass through unchanged.
    ''' </summary>
    <Serializable>
    <ProtoBuf.ProtoContract(EnumPassthru:=True)>
    <ProtoBuf.ProtoSerializeInheritedAsBase()>
    Public Class Struct_Alarm
        Implements GeneralDefinitions.IFilterable
        Implements IHasStringKey


        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return _ID
            End Get
        End Property


#Region "Property ID"

        ''' <summary>
        ''' This is serialized as a private field because ID has no setter. protobuf-net runs the
        ''' constructor first, so a received field 1 replaces the freshly generated GUID.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Private _ID As String
        Public ReadOnly Property ID As String
            Get
                Return _ID
            End Get
        End Property


#End Region


#Region "Property PerformanceIndicatorID"

        <ProtoBuf.ProtoMember(2)>
        Public Property PerformanceIndicatorID As Integer


#End Region


#Region "Property SourceID"

        <ProtoBuf.ProtoMember(3)>
        Public Property SourceID As String


#End Region


#Region "Property SourceName"

        <ProtoBuf.ProtoMember(4)>
        Public Property SourceName As String


#End Region


#Region "Property Name"

        <ProtoBuf.ProtoMember(5)>
        Public Property Name As String

#End Region


#Region "Property Type"

        <ProtoBuf.ProtoMember(6)>
        Public Property Type As AlarmSystem.PerformanceIndicatorType


#End Region


#Region "Property Severity"

        <ProtoBuf.ProtoMember(7)>
        Public Property Severity As Severity


#End Region

        <ProtoBuf.ProtoMember(8)>
        Public Property State As AlarmState


#Region "Property RaiseTime"

        <ProtoBuf.ProtoMember(9)>
        Public Property RaiseTime As Date


#End Region


#Region "Property ChangeTime"

        <ProtoBuf.ProtoMember(10)>
        Public Property ChangeTime As Date


#End Region


#Region "Property CloseTime"

        <ProtoBuf.ProtoMember(11)>
        Public Property CloseTime As Date


#End Region


        Public Sub New()
            Me.SourceID = String.Empty
            Me.SourceName = String.Empty
            Me.Name = String.Empty

            ' Each new alarm gets a unique GUID string, and Key, ID and BaseID all derive from it.
            _ID = Guid.NewGuid.ToString

        End Sub


        Public Overrides Function ToString() As String

            Try

            Catch ex As Exception

            End Try

            Return String.Empty

        End Function

        ''' <summary>
        ''' Manually closed alarms pass only when the filter enables them, and every other state
        ''' always passes. A Nothing filter raises NullReferenceException on the first check.
        ''' </summary>
        Public Function MatchesFilter(Filter As GeneralDefinitions.MCCFilter) As Boolean Implements GeneralDefinitions.IFilterable.MatchesFilter

            If Filter.ShowManuallyClosedAlarms Then Return True

            Return State <> AlarmState.ClosedManually

        End Function

        ''' <summary>
        ''' This is the string hash of the GUID key, so distinct alarms can share a BaseID. Where
        ''' string hashing is randomized per process, the value also differs between runs.
        ''' </summary>
        Public ReadOnly Property BaseID As Integer
            Get
                Return Key.GetHashCode
            End Get
        End Property


    End Class

    <ProtoBuf.ProtoContract()>
    Public Class Severity
        Implements IHasStringKey


#Region "Property ID"

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer


#End Region


#Region "Property Severity"

        <ProtoBuf.ProtoMember(2)>
        Public Property Severity As Integer
#End Region


#Region "Property Name"

        <ProtoBuf.ProtoMember(3)>
        Public Property Name As String
#End Region


#Region "Property Description"

        <ProtoBuf.ProtoMember(4)>
        Public Property Description As String
#End Region


#Region "Property Eventlog"

        <ProtoBuf.ProtoMember(5)>
        Public Property Eventlog As EventLogType

#End Region


#Region "Property SendEMail"

        <ProtoBuf.ProtoMember(6)>
        Public Property SendEMail As Boolean

#End Region


#Region "Property SendSnmp"

        <ProtoBuf.ProtoMember(7)>
        Public Property SendSnmp As Boolean


#End Region

        ''' <summary>
        ''' Nothing equals only Nothing. Otherwise only the Severity level is compared, so records
        ''' with IDs 1 and 2 that both have level 3 are equal whatever their names or flags.
        ''' </summary>
        Public Shared Operator =(Severity1 As Severity, Severity2 As Severity) As Boolean

            If Severity1 Is Nothing AndAlso Severity2 Is Nothing Then Return True

            If Severity1 IsNot Nothing AndAlso Severity2 IsNot Nothing Then

                Return Severity1.Severity = Severity2.Severity

            End If

            Return False

        End Operator

        Public Shared Operator <>(Severity1 As Severity, Severity2 As Severity) As Boolean

            Return Not (Severity1 = Severity2)

        End Operator

        Public Overrides Function ToString() As String

            Return Name

        End Function

        Public Overrides Function Equals(obj As Object) As Boolean

            ' TryCast turns any non-Severity argument into Nothing, and because Me is never
            ' Nothing the result is then False.
            Return Me = TryCast(obj, Severity)

        End Function

        Public Overrides Function GetHashCode() As Integer

            ' This hashes the same level that equality uses, so equal records land in the same
            ' hash bucket.
            Return Severity.GetHashCode

        End Function

#Region "Property Index"

        Public ReadOnly Property Index As Integer

            Get
                ' This is the zero-based position of the level: level 1 gives 0 and level 3 gives
                ' 2, while level 0 gives -1.
                Return Me.Severity - 1
            End Get
        End Property

#End Region

        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return CStr(ID)
            End Get
        End Property


    End Class

End Namespace
