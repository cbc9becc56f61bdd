' Extends ClientAPI with the lists an administrator client works on, each held as a keyed
' collection. The first group of lists exists only at this level and is declared WithEvents, so
' handlers in the class can subscribe with Handles clauses. The properties below hide same-named
' ClientAPI members. Each setter stores the list in a local field and then passes the same
' reference to the base member, so both levels share one list, while getters read only the local
' field.
Imports System.Xml.Serialization
Imports System.String
Imports System.Web
Imports System.Timers
Imports wellevex.Messaging.Mapping

Imports VellaTo
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Client.Settings
Imports wellevex.Client.AgentState

Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging
Imports wellevex.Messaging.Encoding
Imports VellaTo.AlarmSystem
Imports wellevex.LicensingFramework
Imports wellevex.SaaS
Imports wellevex.PerformanceIndicators
Imports wellevex.SaaS.Membership
Imports wellevex.Messaging.Utils



Partial Public Class AdminAPI
    Inherits ClientAPI

#Region "-------------------ENUMS-------------------"

#End Region

#Region "-------------------EVENTS-------------------"


#End Region



#Region "-------------------PROPERTIES-------------------"
    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new list moves any Handles-based handlers
    ''' from the old instance to the new one.
    ''' </summary>
    Public WithEvents Holidays As KeyedList(Of Struct_HolidayCalendar)
    Public WithEvents AdministratorProfileRelations As KeyedList(Of Struct_AdministratorProfileRelation)
    Public WithEvents AdministratorProfiles As KeyedList(Of Struct_AdministratorProfile)
    Public WithEvents WallboardDisplayConfigurations As KeyedList(Of Struct_WallboardDisplayConfiguration)
    ''' <summary>
    ''' Severities and SeverityMappings are typed by base classes, so their entries can be instances
    ''' of derived types.
    ''' </summary>
    Public WithEvents Severities As KeyedList(Of Severity)
    Public WithEvents SeverityMappings As KeyedList(Of SeverityMappingBase)
    Public WithEvents PerformanceIndicators As KeyedList(Of PerformanceIndicator)
    Public WithEvents VIPClasses As KeyedList(Of Struct_VIPClass)
    Public WithEvents VIPClassFilters As KeyedList(Of Struct_VIPClassFilter)
    Public WithEvents ConversationClasses As KeyedList(Of Struct_ConversationClass)
    Public WithEvents WallboardConfigurations As KeyedList(Of Struct_WallboardConfiguration)
#End Region


    ''' <summary>
    ''' This property, unlike the others, feeds a base member with a different name, ProfileGroups,
    ''' through Me rather than MyBase.
    ''' </summary>
    Public Property UserProfileGroups As KeyedList(Of Struct_UserProfileGroup)
        Get
            Return _profileGroups
        End Get
        Set(value As KeyedList(Of Struct_UserProfileGroup))
            _profileGroups = value
            ' Assigning the same reference keeps ProfileGroups and UserProfileGroups on one list;
            ' setting only the field would leave ProfileGroups on the old list.
            Me.ProfileGroups = value
        End Set
    End Property

    ''' <summary>
    ''' Overloads with an identical signature hides the ClientAPI property: code typed as AdminAPI
    ''' reaches this one, code typed as ClientAPI reaches the base one.
    ''' </summary>
    Public Overloads Property Administrators As KeyedList(Of Struct_Administrator)
        Get
            Return _administrators
        End Get
        Set(value As KeyedList(Of Struct_Administrator))
            _administrators = value
            ' Without this line the base member would keep its previous list while this getter
            ' returned the new one.
            MyBase.Administrators = value
        End Set
    End Property

    Public Overloads Property Activities As KeyedList(Of Struct_Activity)
        Get
            Return _activities
        End Get
        Set(value As KeyedList(Of Struct_Activity))
            _activities = value
            MyBase.Activities = value
        End Set
    End Property

    Public Overloads Property CrystalReports As KeyedList(Of Struct_CrystalReport)
        Get
            Return _crystalReports
        End Get
        Set(value As KeyedList(Of Struct_CrystalReport))
            _crystalReports = value
            MyBase.CrystalReports = value
        End Set
    End Property

    Public Overloads Property ReportDesigns As KeyedList(Of Struct_ReportDesign)
        Get
            Return _reportDesigns
        End Get
        Set(value As KeyedList(Of Struct_ReportDesign))
            _reportDesigns = value
            MyBase.ReportDesigns = value
        End Set
    End Property

    Public Overloads Property Reports As KeyedList(Of Struct_Report)
        Get
            Return _reports
        End Get
        Set(value As KeyedList(Of Struct_Report))
            _reports = value
            MyBase.Reports = value
        End Set
    End Property

    Public Overloads Property SpellCheckerDictionaries As KeyedList(Of Struct_SpellCheckerDictionary)
        Get
            Return _spellCheckerDictionaries
        End Get
        Set(value As KeyedList(Of Struct_SpellCheckerDictionary))
            _spellCheckerDictionaries = value
            MyBase.SpellCheckerDictionaries = value
        End Set
    End Property

    Public Overloads Property BoilerPlates As KeyedList(Of Struct_BoilerPlate)
        Get
            Return _boilerPlates
        End Get
        Set(value As KeyedList(Of Struct_BoilerPlate))
            _boilerPlates = value
            MyBase.BoilerPlates = value
        End Set
    End Property

    ''' <summary>
    ''' Agents holds DisplayAgent entries rather than a Struct_ type.
    ''' </summary>
    Public Overloads Property Agents As KeyedList(Of DisplayAgent)
        Get
            Return _agents
        End Get
        Set(value As KeyedList(Of DisplayAgent))
            _agents = value
            MyBase.Agents = value
        End Set
    End Property
    Public Overloads Property Conversations As KeyedList(Of Struct_Conversation)
        Get
            Return _conversations
        End Get
        Set(value As KeyedList(Of Struct_Conversation))
            _conversations = value
            ' The local field is written before the base member, so while the base setter runs
            ' this property already returns the new list.
            MyBase.Conversations = value
        End Set
    End Property

End Class
