' Defines two protobuf-net serializable data records: a classifier holding an ID, name,
' description and skill ID that sorts by its name, and an outbound contact carrying personal,
' address, phone and dial-state data. The contact is keyed by its ID string through IHasStringKey.
' It renders a diagnostic summary through ToString and copies its basic fields into a
' Struct_ConversationAttachedData that can be attached to a conversation.
Imports wellevex
Imports wellevex.Tracing.TraceObjects
Imports ProtoBuf


Namespace GeneralDefinitions
	<Serializable(), ProtoContract()>
	Public Class Struct_Classifier : Implements IComparable

        ''' <summary>
        ''' Protobuf tags 1, 2, 3 and 5 are used here and tag 4 is unassigned; a new member needs a
        ''' tag not already taken so stored or transmitted data still decodes.
        ''' </summary>
        <ProtoMember(1)>
        Public Property ID As Integer
        <ProtoMember(2)>
        Public Property Name As String
        <ProtoMember(3)>
        Public Property Description As String
        <ProtoMember(5)>
        Public Property SkillID As Integer

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Orders by comparing Name with obj.ToString(), which for another classifier returns its
        ''' Name. If Name or obj is Nothing, the exception is swallowed and t keeps its default 0,
        ''' so such items compare as equal.
        ''' </summary>
        Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim t As Integer
            Try
                t = Me.Name.CompareTo(obj.ToString)
            Catch ex As Exception

            End Try
            Return t
        End Function

    End Class

    <Serializable(), ProtoContract(EnumPassthru:=True)>
	Public Class Struct_Contact
		Implements IHasStringKey

		<ProtoMember(1)>
		Public Property ID As String
		<ProtoMember(2)>
		Public Property Title As String
		<ProtoMember(3)>
		Public Property FirstName As String
		<ProtoMember(4)>
		Public Property SurName As String
		<ProtoMember(5)>
		Public Property Birthday As Date
		<ProtoMember(6)>
		Public Property BirthCity As String
		<ProtoMember(7)>
		Public Property Company As String
		<ProtoMember(8)>
        Public Property Street As String
		<ProtoMember(9)>
		Public Property City As String
		<ProtoMember(10)>
		Public Property ZIP As String
		<ProtoMember(11)>
		Public Property Country As String
		<ProtoMember(12)>
		Public Property Phone As String
		<ProtoMember(13)>
		Public Property Phone2 As String
		<ProtoMember(14)>
		Public Property MobilePhone As String
		<ProtoMember(15)>
		Public Property EMail As String
		<ProtoMember(16)>
		Public Property LastAgent As String
		<ProtoMember(17)>
		Public Property LastDialTime As Date
		<ProtoMember(18)>
		Public Property RedialTime As Date
		<ProtoMember(19)>
		Public Property LastState As GeneralEnums.OutboundContactState
		<ProtoMember(20)>
		Public Property NumberOfContacts As Integer
		<ProtoMember(21)>
		Public Property ConversationSuccessful As GeneralEnums.OutboundConversationSuccessState
		<ProtoMember(22)>
		Public Property IsRedialer As Boolean
		<ProtoMember(23)>
		Public Property Comment As String
		<ProtoMember(24)>
		Public Property SelectFromDatabase_Time As TimeSpan
        <ProtoMember(25)>
        Public Property InfoBlock As String
        <ProtoMember(26)>
        Public Property AlternativeNumberToPresent As String

        Public Overrides Function ToString() As String
			Try
				' Most values pass through GeneralFunctions.OTOS, while NumberOfContacts,
				' IsRedialer and AlternativeNumberToPresent are concatenated directly.
				Return "Contact with ID " & GeneralFunctions.OTOS(ID) & ", Phone " & GeneralFunctions.OTOS(Phone) & ", LastAgent " & GeneralFunctions.OTOS(LastAgent) & ", LastDialTime " & GeneralFunctions.OTOS(LastDialTime) & ", ReadialTime " & GeneralFunctions.OTOS(RedialTime) & ", NumberOfContacts " & NumberOfContacts & ", LastState " & GeneralFunctions.OTOS(LastState) & ", ContactSuccessful " & GeneralFunctions.OTOS(ConversationSuccessful) & ", IsRedialer " & IsRedialer & ", AlternativeNumberToPresent " & AlternativeNumberToPresent
			Catch ex As Exception
				' Any formatting failure is traced and a fixed fallback text is returned, so
				' errors raised while building the summary do not reach the caller.
				DefaultTrace.Error(ex)
				Return "Contact"
			End Try
		End Function

		''' <summary>
		''' This method returns an initialized ConversationAttachedData instance with all basic contact data
		''' </summary>
		Public Function GetCallAttachedData() As Struct_ConversationAttachedData
            Dim ret As New Struct_ConversationAttachedData

            ' Keys match the property names. The dial-state fields LastAgent, LastDialTime,
            ' RedialTime, LastState, NumberOfContacts, ConversationSuccessful and IsRedialer are
            ' not copied.
            ret.AddOrUpdate("ID", Me.ID)
			ret.AddOrUpdate("Title", Me.Title)
			ret.AddOrUpdate("FirstName", Me.FirstName)
			ret.AddOrUpdate("SurName", Me.SurName)
			' Nothing for a Date is its default value, so a Birthday that was never set adds no
			' "Birthday" entry at all.
			If Me.Birthday <> Nothing Then ret.AddOrUpdate("Birthday", Me.Birthday.ToString)
			ret.AddOrUpdate("BirthCity", Me.BirthCity)
			ret.AddOrUpdate("Company", Me.Company)
			ret.AddOrUpdate("Street", Me.Street)
			ret.AddOrUpdate("City", Me.City)
			ret.AddOrUpdate("ZIP", Me.ZIP)
			ret.AddOrUpdate("Country", Me.Country)
			ret.AddOrUpdate("Phone", Me.Phone)
            ret.AddOrUpdate("MobilePhone", Me.MobilePhone)
            ret.AddOrUpdate("EMail", Me.EMail)
            ret.AddOrUpdate("Phone2", Me.Phone2)
            ret.AddOrUpdate("Comment", Me.Comment)
            ret.AddOrUpdate("InfoBlock", Me.InfoBlock)
            ret.AddOrUpdate("AlternativeNumberToPresent", Me.AlternativeNumberToPresent)
			Return ret
		End Function

		''' <summary>
		''' Exposes ID as the string key, so two contacts with the same ID produce the same key.
		''' </summary>
		Public ReadOnly Property Key As String Implements IHasStringKey.Key
			Get
				Return ID
			End Get
		End Property

		''' <summary>
		''' Read-only alias of ConversationSuccessful without a protobuf tag, so it adds nothing to
		''' the serialized data.
		''' </summary>
		<Obsolete()>
		Public ReadOnly Property ContactSuccessful As GeneralEnums.OutboundConversationSuccessState
			Get
				Return Me.ConversationSuccessful
			End Get
		End Property
	End Class


End Namespace
