' Defines the protobuf message contracts that peers exchange during synchronisation, a generic
' store that keeps one trace-settings object in a file, registry helpers that turn a machine-wide
' value into a trace level, and two serializable data structures. The message classes hold no
' logic, and several have no fields at all, so their type alone is the signal. TraceSettingsStore
' must be constructed first: its constructor resolves and creates the file that Save overwrites
' and Read deserializes. Read falls back to a fresh default object when no file exists. GetInteger
' feeds GetTraceLevel, which feeds UpdateTraceLevel.
Imports System.Data.Linq.Mapping
Imports ProtoBuf
Imports System.Reflection
Imports System.IO
Imports wellevex.Serializer
Imports VellaTo.AgentMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.WallboardMessaging
Imports VellaTo.DispatcherMessaging
Imports VellaTo.ConversationMessaging
Imports wellevex.Versioning
Imports VellaTo.Tracing
Imports OEMSettings.ProjectSpecifics

Namespace Synchronisation
    ''' <summary>
    ''' Identifies a peer by server type and identifier string. The ProtoMember numbers, not the
    ''' field names, identify the values on the wire, so they must stay stable.
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_PeerSystemIdentifier
        Inherits wellevex.Messaging.MessageBase

        <ProtoMember(1)>
        Public ServerType As wellevex.ServerType

        <ProtoMember(2)>
        Public SystemIdentifier As String
    End Class

    ''' <summary>
    ''' Has no fields, so its serialized body is empty and the receiver acts on the message type
    ''' alone; the same holds for the other field-less message classes below.
    ''' </summary>
    <ProtoBuf.ProtoContract>
    Public Class MSG_Request_Config
        Inherits wellevex.Messaging.MessageBase

    End Class


    <ProtoBuf.ProtoContract>
    Public Class MSG_Clear_Config
        Inherits wellevex.Messaging.MessageBase

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Config_Cleared
        Inherits wellevex.Messaging.MessageBase

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Clear_Tracking
        Inherits wellevex.Messaging.MessageBase

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Config_Complete
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' Defaults to False, so a sender has to set it explicitly to report a failure.
        ''' </summary>
        <ProtoMember(1)> Public HasError As Boolean

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Config_Start
        Inherits wellevex.Messaging.MessageBase

    End Class


    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Tracking_Complete
        Inherits wellevex.Messaging.MessageBase

        <ProtoMember(1)> Public HasError As Boolean

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Tracking_Start
        Inherits wellevex.Messaging.MessageBase

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Tracking_Proceed
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' Both counters travel in one message, so a receiver always gets them as a pair taken at
        ''' the same moment.
        ''' </summary>
        <ProtoMember(1)> Public Synchronized As Integer
        <ProtoMember(2)> Public All As Integer

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_Tracking_Count
        Inherits wellevex.Messaging.MessageBase

        <ProtoMember(1)> Public Count As Integer
        ''' <summary>
        ''' The two flags are independent, so one count can cover configuration tables, tracking
        ''' tables, both or neither.
        ''' </summary>
        <ProtoMember(2)> Public IncludeConfigurationTables As Boolean
        <ProtoMember(3)> Public IncludeTrackingTables As Boolean

    End Class

    <ProtoContract()> Public Class MSG_Sync_Admin_Message
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' The payload is raw bytes, so protobuf does not look inside it here; the receiver must
        ''' deserialize the inner content with the matching type itself.
        ''' </summary>
        <ProtoMember(1)> Public Message As Byte()

    End Class

    <ProtoContract()> Public Class MSG_Sync_Admin_MessageACK
        Inherits wellevex.Messaging.MessageBase

    End Class

    <ProtoContract()> Public Class MSG_Sync_Agent_Message
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' Pairs an agent structure with an opaque byte payload, whereas the admin variant above
        ''' carries the payload alone.
        ''' </summary>
        <ProtoMember(1)> Public Agent As GeneralDefinitions.Struct_Agent
        <ProtoMember(2)> Public Message As Byte()

    End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Sync_SQLStatement
        Inherits wellevex.Messaging.MessageBase

        <ProtoMember(1)> Public SQLCommand As String
        ''' <summary>
        ''' Created together with the instance, so a new message starts with an empty string-keyed
        ''' map rather than Nothing, and callers can add parameters without a null check.
        ''' </summary>
        <ProtoMember(2)> Public SQLParameters As New Dictionary(Of String, GeneralDefinitions.Struct_SQLParameter)

    End Class

    <ProtoContract> Public Class MSG_Sync_RealtimeStatistics
        Inherits wellevex.Messaging.MessageBase
        ''' <summary>
        ''' Conversation and agent statistics travel together in one message, so either may be
        ''' Nothing if the sender fills only one.
        ''' </summary>
        <ProtoMember(1)> Public RealtimeConversationStatistics As RealtimeConversationStatistics
        <ProtoMember(2)> Public RealtimeAgentStatistics As RealtimeAgentStatistics
    End Class

    <ProtoContract> Public Class MSG_Sync_RealtimeConversationStateStatisticsData
        Inherits wellevex.Messaging.MessageBase
        <ProtoMember(1)> Public StatisticsData As RealtimeConversationStateData
    End Class
    <ProtoContract> Public Class MSG_Sync_RealtimeConversationStatisticsData
        Inherits wellevex.Messaging.MessageBase
        <ProtoMember(1)> Public StatisticsData As RealtimeConversationStatisticsData
    End Class
    <ProtoContract> Public Class MSG_Sync_RealtimeAgentConversationStatisticsData
        Inherits wellevex.Messaging.MessageBase
        <ProtoMember(1)> Public StatisticsData As RealtimeAgentConversationStatisticsData
    End Class
    ''' <summary>
    ''' This class and the wrap-up class below carry the same data type, so only the message class
    ''' tells the receiver which kind of statistics it holds.
    ''' </summary>
    <ProtoContract> Public Class MSG_Sync_RealtimeAgentActivityStatisticsData
        Inherits wellevex.Messaging.MessageBase
        <ProtoMember(1)> Public StatisticsData As RealtimeAgentActionStatisticsData
    End Class
    <ProtoContract> Public Class MSG_Sync_RealtimeAgentWrapupStatisticsData
        Inherits wellevex.Messaging.MessageBase
        <ProtoMember(1)> Public StatisticsData As RealtimeAgentActionStatisticsData
    End Class


End Namespace


''' <summary>
''' Keeps one settings object of the type parameter in a file. Only the six types listed in Save,
''' ReadStored and BaseSetting are supported; any other type throws TraceSettingsStoreException when
''' saved or when read from an existing file.
''' </summary>
Public Class TraceSettingsStore(Of SettingsType)
    ''' <summary>
    ''' Stays empty if the constructor fails before assigning it. File.Exists on an empty path is
    ''' False, so Save then writes nothing and Read returns the default object.
    ''' </summary>
    Private FileName As String = String.Empty

    ''' <summary>
    ''' Builds the file name from the type's short name and the assembly version, then makes sure
    ''' the folder and file exist. Every exception is swallowed, so construction itself never fails.
    ''' </summary>
    Public Sub New()
        Try
            Dim packageName As String = String.Empty
            ' For a type whose name ends in MSG_Agent_TraceSettings, the last dotted segment split
            ' on underscores gives MSG, Agent and TraceSettings. The second-to-last part, Agent,
            ' is kept, and the name becomes Agent, an underscore, the assembly version and .cfg.
            Try
                'get package
                packageName = GetType(SettingsType).ToString.Split("."c).Last
                'Remove Version Infos
                packageName = packageName.Split("_"c)(packageName.Split("_"c).Count - 2)

                packageName = packageName + "_" + AssemblyChecker.GetAssemblyVersion.ToString + ".cfg"

            Catch ex As Exception
            End Try

            ' Uses the full type name in place of the trimmed part only when the derivation above
            ' left the name empty.
            If String.IsNullOrEmpty(packageName) Then
                packageName = GetType(SettingsType).ToString + "_" + AssemblyChecker.GetAssemblyVersion.ToString + ".cfg"
            End If

            ' Agent, admin and wallboard settings go under the current user's Documents folder.
            ' Every other type goes under the machine-wide CommonApplicationData folder, where one
            ' file serves all users of the machine.
            Select Case GetType(SettingsType)
                Case GetType(MSG_Agent_TraceSettings), GetType(MSG_Admin_TraceSettings), GetType(MSG_Wallboard_TraceSettings)
                    Dim path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\" + ProjectConstants.OEMPath
                    FileName = path + "\" + packageName
                    If Not IO.Directory.Exists(path) Then IO.Directory.CreateDirectory(path)
                    ' Creates an empty file so that Save's File.Exists check passes, and closes
                    ' the stream at once so later writes can open the file. From then on, Read
                    ' deserializes this empty file instead of falling back to BaseSetting.
                    If Not File.Exists(FileName) Then
                        Dim sw = File.Create(FileName)
                        sw.Close()
                    End If
                Case Else
                    Dim path = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + ProjectConstants.OEMPath
                    FileName = path + "\" + packageName
                    If Not IO.Directory.Exists(path) Then IO.Directory.CreateDirectory(path)
                    If Not File.Exists(FileName) Then
                        Dim sw = File.Create(FileName)
                        sw.Close()
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes only when the constructor's file exists, replacing its whole content with the
    ''' protobuf bytes; otherwise it does nothing and raises no error. Settings must really be of
    ''' SettingsType, because the cast in the matching case fails for any other object.
    ''' </summary>
    Sub Save(ByVal Settings As Object)
        If IO.File.Exists(FileName) Then
            Select Case GetType(SettingsType)
                Case GetType(MSG_PBXScript_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, MSG_PBXScript_TraceSettings)), False)
                Case GetType(MSG_Agent_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, MSG_Agent_TraceSettings)), False)
                Case GetType(MSG_Admin_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, MSG_Admin_TraceSettings)), False)
                Case GetType(MSG_Wallboard_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, MSG_Wallboard_TraceSettings)), False)
                Case GetType(MSG_Dispatcher_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, MSG_Dispatcher_TraceSettings)), False)
                Case GetType(Struct_TraceSettings)
                    My.Computer.FileSystem.WriteAllBytes(FileName, ProtoBufSerializer.Serialize(CType(Settings, Struct_TraceSettings)), False)
                Case Else
                    Throw New TraceSettingsStoreException(GetType(SettingsType).ToString + " not supported")
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Returns the stored object converted to SettingsType. For a supported type with no file this
    ''' is a fresh default; for an unsupported type with no file it is Nothing.
    ''' </summary>
    Function Read() As SettingsType
        Return ReadStored()
    End Function

    Private Function ReadStored() As Object
        If IO.File.Exists(FileName) Then
            Select Case GetType(SettingsType)
                Case GetType(MSG_PBXScript_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of MSG_PBXScript_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case GetType(MSG_Agent_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of MSG_Agent_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case GetType(MSG_Admin_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of MSG_Admin_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case GetType(MSG_Wallboard_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of MSG_Wallboard_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case GetType(MSG_Dispatcher_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of MSG_Dispatcher_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case GetType(Struct_TraceSettings)
                    Return ProtoBufSerializer.Deserialize(Of Struct_TraceSettings)(My.Computer.FileSystem.ReadAllBytes(FileName))
                Case Else
                    Throw New TraceSettingsStoreException(GetType(SettingsType).ToString + " not supported")
            End Select
        Else
            Return BaseSetting()
        End If
    End Function

    ''' <summary>
    ''' The Throw for an unsupported type is caught by this method's own handler, so the function
    ''' ends without a Return and yields Nothing rather than an exception.
    ''' </summary>
    Private Function BaseSetting() As Object
        Try
            Select Case GetType(SettingsType)
                Case GetType(MSG_PBXScript_TraceSettings)
                    Return New MSG_PBXScript_TraceSettings
                Case GetType(MSG_Agent_TraceSettings)
                    Return New MSG_Agent_TraceSettings
                Case GetType(MSG_Admin_TraceSettings)
                    Return New MSG_Admin_TraceSettings
                Case GetType(MSG_Wallboard_TraceSettings)
                    Return New MSG_Wallboard_TraceSettings
                Case GetType(MSG_Dispatcher_TraceSettings)
                    Return New MSG_Dispatcher_TraceSettings
                Case GetType(Struct_TraceSettings)
                    Return New Struct_TraceSettings
                Case Else
                    Throw New TraceSettingsStoreException(GetType(SettingsType).ToString + " not supported")
            End Select
        Catch ex As Exception
        End Try

    End Function

End Class

''' <summary>
''' Reads values under HKEY_LOCAL_MACHINE and applies them to trace switches. Each reader returns a
''' fixed fallback instead of throwing.
''' </summary>
Public Module Registry

    ''' <summary>
    ''' Both arguments must be non-empty. A missing key makes OpenSubKey return Nothing and a
    ''' missing value makes GetValue return Nothing; the resulting exception is swallowed, so each
    ''' of these cases gives an empty string.
    ''' </summary>
    Public Function GetString(ByVal RegKey As String, ByVal ValueName As String) As String
        Dim txt As String = String.Empty
        Try
            If RegKey IsNot Nothing AndAlso RegKey <> "" AndAlso
                          ValueName IsNot Nothing AndAlso ValueName <> "" Then
                Using subKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegKey)
                    txt = subKey.GetValue(ValueName).ToString()
                End Using
            End If
        Catch ex As Exception
        End Try
        Return txt
    End Function

    Public Function GetInteger(ByVal RegKey As String, ByVal ValueName As String) As Integer
        ' -1 means no usable value. It is returned for empty arguments, a missing key or value, or
        ' data CInt cannot convert, such as a non-numeric string. A genuinely stored negative
        ' number cannot be told apart from these cases.
        Dim txt As Integer = -1
        Try
            If RegKey IsNot Nothing AndAlso RegKey <> "" AndAlso
                                   ValueName IsNot Nothing AndAlso ValueName <> "" Then
                Using subKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegKey)
                    Dim value = subKey.GetValue(ValueName)
                    If value IsNot Nothing Then
                        txt = CInt(value)
                    End If

                End Using
            End If
        Catch ex As Exception
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Takes only non-negative registry numbers and returns the integer directly as a TraceLevel,
    ''' so 3 becomes Info and 0 becomes Off. A missing or negative value gives Error, and numbers
    ''' above Verbose are passed through unchanged.
    ''' </summary>
    Public Function GetTraceLevel(ByVal RegKey As String, ByVal ValueName As String) As System.Diagnostics.TraceLevel
        Try
            Dim value = GetInteger(RegKey, ValueName)
            If value >= 0 Then
                Return value
            End If
        Catch ex As Exception
        End Try
        Try

        Catch ex As Exception
        End Try
        Return System.Diagnostics.TraceLevel.Error
    End Function

    ''' <summary>
    ''' Compares before assigning, so an unchanged value is neither logged nor reassigned. The log
    ''' line is written before the assignment so it still shows the old level next to the new one.
    ''' Any exception, for example from a Nothing switch or a level the switch rejects, is logged
    ''' instead of thrown.
    ''' </summary>
    Public Sub UpdateTraceLevel(ByVal TraceSwitch As System.Diagnostics.TraceSwitch, ByVal RegKey As String, ByVal ValueName As String)
        Try
            Dim newValue = GetTraceLevel(RegKey, ValueName)
            If Not TraceSwitch.Level = newValue Then
                wellevex.Tracing.TraceObjects.DefaultTrace.Info("Update ", ValueName, " ", TraceSwitch.DisplayName, ": ", TraceSwitch.Level, " -> ", newValue)
                TraceSwitch.Level = newValue
            End If
        Catch ex As Exception
            wellevex.Tracing.TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the level unconditionally and without logging the change. Only failures are logged, and
    ''' they are not rethrown.
    ''' </summary>
    Public Sub UpdateTraceLevel(ByVal TraceSwitch As System.Diagnostics.TraceSwitch, ByVal Level As System.Diagnostics.TraceLevel)
        Try
            TraceSwitch.Level = Level
        Catch ex As Exception
            wellevex.Tracing.TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

End Module


Namespace GeneralStructures
    ''' <summary>
    ''' Describes one column. The three TriState fields can hold True, False or UseDefault, which
    ''' leaves room for a property whose value is not known.
    ''' </summary>
    <Serializable, ProtoBuf.ProtoContract>
    Public Class ODBCField
        <ProtoMember(1)> Public ColumnNumber As Integer
        <ProtoMember(2)> Public Name As String
        <ProtoMember(3)> Public DataType As String
        <ProtoMember(4)> Public IsNullAllowed As TriState
        <ProtoMember(5)> Public IsPrimaryKey As TriState
        <ProtoMember(6)> Public IsIndex As TriState
    End Class

End Namespace

''' <summary>
''' Can be serialized both by the .NET formatter and by protobuf. It is keyed by ID but ordered by
''' Name.
''' </summary>
<Serializable, ProtoBuf.ProtoContract, ProtoBuf.ProtoSerializeInheritedAsBase>
Public Class Struct_WallboardConfiguration
    Implements wellevex.IHasStringKey
    Implements IComparable

#Region " Properties "
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Name As String
    <ProtoMember(3)> Public Property Description As String

    <ProtoMember(4)> Public Property CycleTime As TimeSpan

    ''' <summary>
    ''' Holds a comma-separated list, read by hasMultipleDisplay below.
    ''' </summary>
    <ProtoMember(5)> Public Property Displays As String
    <ProtoMember(6)> Public Property PCs As String
    <ProtoMember(7)> Public Property LoginDeviceIPAddress As String
    <ProtoMember(8)> Public Property Fullscreen As Boolean

    ''' <summary>
    ''' Counts comma-separated entries: "1,2" splits into two parts and gives True, while "1",
    ''' Nothing and an empty string give False. A trailing comma, as in "1,", also yields two parts
    ''' and therefore True.
    ''' </summary>
    Public ReadOnly Property hasMultipleDisplay() As Boolean
        Get
            If String.IsNullOrEmpty(Displays) Then Return False
            Return Displays.Split(",").Length > 1
        End Get
    End Property

#End Region

#Region " ToString "


    ''' <summary>
    ''' The string form is just Name, so it is Nothing when Name is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

#End Region


    ''' <summary>
    ''' Equal names give 0, a Nothing argument gives -1, and any
    ''' other type, including a subclass, throws NotImplementedException. Returning 1 when the
    ''' other name is greater means a sort puts configurations in descending Name order.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If obj IsNot Nothing Then
            If obj.GetType Is GetType(Struct_WallboardConfiguration) Then

                ' Uses VB string comparison. With this Name "Alpha" and the other "Beta", "Beta" >
                ' "Alpha" holds, so the method returns 1 and this item is placed after the other.
                If CType(obj, Struct_WallboardConfiguration).Name > Me.Name Then
                    Return 1
                ElseIf CType(obj, Struct_WallboardConfiguration).Name = Me.Name Then
                    Return 0
                Else
                    Return -1
                End If

            Else
                Throw New NotImplementedException
            End If
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' The key is the numeric ID converted to text, so 12 becomes "12"; it is not the Name that
    ''' CompareTo uses. Two configurations sharing a Name but with different IDs therefore have
    ''' distinct keys yet compare as equal.
    ''' </summary>
    ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return Me.ID
        End Get
    End Property


End Class
