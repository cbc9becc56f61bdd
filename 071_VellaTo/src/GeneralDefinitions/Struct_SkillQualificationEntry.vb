' Records how well one skill is covered: an entry ID, the skill ID and a per-type level set
' indexed by SkillQualificationType. The instance checks read one level from that set and leave
' the threshold test to KnowledgeLevel.IsQualified or to the set's own HasAny... methods. The
' shared helpers take whole skill sets, as dictionaries or sequences. They pair entries by
' SkillID, always taking the first match, and then compare, overlap-check or query them. Several
' lookup helpers trace a caught exception through the shared Trace instance and return -1, Nothing
' or False instead.
Option Explicit On
Option Infer Off
Option Strict On

Imports VellaTo.GeneralEnums
Imports wellevex.Serializer
Imports wellevex.Versioning
Imports wellevex.Tracing

Namespace GeneralDefinitions
<ProtoBuf.ProtoContract()> Public Class Struct_SkillQualificationEntry

	Sub New()
	End Sub
	''' <summary>
	''' The passed level set replaces the one created by the field initializer; ID stays 0 until it
	''' is set.
	''' </summary>
	Sub New(skillID As Integer, skillQualificationLevel As Struct_SkillQualificationLevel)
		Me.SkillID = skillID
		Me.Qualification = skillQualificationLevel
	End Sub

#Region " Trace Facility "
	''' <summary>
	''' Shared by all instances and created once when the class is initialized, tagged with the
	''' executing assembly's version; the lookup helpers and the = operator record caught exceptions
	''' through it.
	''' </summary>
	Private Shared Property Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

#End Region

    <ProtoBuf.ProtoMember(1)> Property ID As Integer
    <ProtoBuf.ProtoMember(2)> Property SkillID As Integer
    ''' <summary>
    ''' ReadOnly, so code outside the constructors cannot reassign the level set; each per-type
    ''' level is read through its default indexer with a SkillQualificationType, as every method
    ''' below does.
    ''' </summary>
    <ProtoBuf.ProtoMember(8)> Public ReadOnly Qualification As New Struct_SkillQualificationLevel

	''' <summary>
	''' Uses the same Integer.MaxValue bound as the one-argument IsQualified, so for any type the
	''' result is exactly the negation of IsQualified(type); SkillResponsibilityIsUnchanged pairs
	''' these two checks.
	''' </summary>
	Public Function HasNoQualificationAtAll(skillQualificationType As SkillQualificationType) As Boolean

		Return Not KnowledgeLevel.IsQualified(Me.Qualification(skillQualificationType), Integer.MaxValue)

	End Function

	''' <summary>
	''' The bound goes unchanged to the level set's HasAnyKnowledge; Integer.MaxValue is the default
	''' shared with the other checks in this class.
	''' </summary>
	Public Function HasAnyQualification(Optional minQualificationLevel As Integer = Integer.MaxValue) As Boolean

		Return Me.Qualification.HasAnyKnowledge(minQualificationLevel)

	End Function

	Public Function IsQualified(skillQualificationType As SkillQualificationType) As Boolean

		Return Me.IsQualified(skillQualificationType, Integer.MaxValue)

	End Function

	''' <summary>
	''' This overload only picks the level for the given type out of the level set; the threshold
	''' test itself is done by KnowledgeLevel.IsQualified.
	''' </summary>
	Public Function IsQualified(skillQualificationType As SkillQualificationType, minQualificationLevel As Integer) As Boolean

		Return KnowledgeLevel.IsQualified(Me.Qualification(skillQualificationType), minQualificationLevel)

	End Function

	''' <summary>
	''' Passes the bound unchanged to the level set's HasAnyAcdKnowledge;
	''' IsQualificationAvailableForAnyAcd reaches the level set through this method.
	''' </summary>
	Public Function HasAnyAcdQualification(Optional minQualificationLevel As Integer = Integer.MaxValue) As Boolean

		Return Me.Qualification.HasAnyAcdKnowledge(minQualificationLevel)

	End Function

	''' <summary>
	''' Tests each SkillQualificationType except Undefined that
	''' Struct_Conversation.IsAcdSkillQualificationType accepts. For each, this entry's level is
	''' compared with minSkillQualificationLevel's threshold for the same type, and the first type
	''' that passes returns True. If a call throws, the exception is swallowed and the function ends
	''' with the Boolean default, False.
	''' </summary>
	Public Function HasAnyAcdQualification(minSkillQualificationLevel As Struct_SkillQualificationLevel) As Boolean

		Try
			For Each acdQualificationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
				If acdQualificationType <> SkillQualificationType.Undefined AndAlso
				 Struct_Conversation.IsAcdSkillQualificationType(acdQualificationType) AndAlso
				 KnowledgeLevel.IsQualified(Me.Qualification(acdQualificationType), minSkillQualificationLevel(acdQualificationType)) Then
					Return True
				End If
			Next
			Return False
		Catch ex As Exception

		End Try

	End Function

	Public Function HasAnyCampaignQualification(Optional minQualificationLevel As Integer = Integer.MaxValue) As Boolean

		Return Me.Qualification.HasAnyCampaignKnowledge(minQualificationLevel)

	End Function

	''' <summary>
	''' Unlike HasAnyAcdQualification, only PredictiveCall is compared, against the PredictiveCall
	''' threshold taken from minSkillQualificationLevel; an exception gives False.
	''' </summary>
	Public Function HasCampaignQualification(minSkillQualificationLevel As Struct_SkillQualificationLevel) As Boolean

		Try
			Return KnowledgeLevel.IsQualified(Me.Qualification(SkillQualificationType.PredictiveCall), minSkillQualificationLevel(SkillQualificationType.PredictiveCall))
		Catch ex As Exception

		End Try

		Return False

	End Function

	Public Overrides Function ToString() As String

		Try
			' The level set is formatted through its own ToString; if formatting throws, only the
			' class name is returned.
			Return String.Format("ID: {0}; SkillID: {1}; Qualification: {2}", Me.ID, Me.SkillID, Me.Qualification)
		Catch ex As Exception

		End Try

		Return NameOf(Struct_SkillQualificationEntry)

	End Function

	Public Function DeepClone() As Struct_SkillQualificationEntry

		Return ProtoBufSerializer.DeepClone(Of Struct_SkillQualificationEntry)(Me)

	End Function

	''' <summary>
	''' TryCast turns any argument that is not an entry into Nothing, and the = operator then gives
	''' False because Me is never Nothing here.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean

		Return Me = TryCast(obj, Struct_SkillQualificationEntry)

	End Function

	''' <summary>
	''' Both Nothing counts as equal; exactly one Nothing falls through the If and returns the
	''' Boolean default, False. Otherwise only the dictionary values are compared, so the keys play
	''' no part.
	''' </summary>
	Public Shared Function SkillSetsEqual(skillSetA As Dictionary(Of Integer, Struct_SkillQualificationEntry), skillSetB As Dictionary(Of Integer, Struct_SkillQualificationEntry)) As Boolean

		If skillSetA Is Nothing AndAlso skillSetB Is Nothing Then
			Return True
		ElseIf skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then
			Return SkillSetsEqual(skillSetA.Values, skillSetB.Values)
		End If

	End Function

	''' <summary>
	''' Determines if the specified skill sets have equally qualified skill entries.
	''' </summary>
	''' <param name="skillSetA">the first skill set to compare</param>
	''' <param name="skillSetB">the second skill set to compare</param>
	''' <returns>
	''' <para>True, if the number of qualified skills is the same in both sets and each skill has the equal skill qualification level, False otherwise.</para>
	''' </returns>
	Public Shared Function SkillSetsEqual(skillSetA As IEnumerable(Of Struct_SkillQualificationEntry), skillSetB As IEnumerable(Of Struct_SkillQualificationEntry)) As Boolean

		Dim skillQualificationEntry As Struct_SkillQualificationEntry

		Try
			If skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then

				' Sizes must match before any pairing. For example, A holding skill 3 and B
				' holding skills 3 and 4 fails here because 1 <> 2.
				If skillSetA.Count <> skillSetB.Count Then Return False

				For Each skillQualificationEntry In skillSetA

					' B is searched by SkillID and only the first entry with that SkillID is
					' considered, so later B entries sharing a SkillID are never compared.
					Dim skillMatch As Struct_SkillQualificationEntry = (From matchingEntry As Struct_SkillQualificationEntry In skillSetB
																																Where matchingEntry.SkillID = skillQualificationEntry.SkillID).FirstOrDefault

					' Uses the <> operator below, which requires equal ID, SkillID and level set,
					' not just an equal SkillID.
					If skillMatch Is Nothing OrElse skillQualificationEntry <> skillMatch Then Return False

				Next

			Else

				' Reached only when at least one sequence is Nothing: both Nothing gives True,
				' exactly one gives False.
				Return skillSetA Is Nothing AndAlso skillSetB Is Nothing

			End If

		Catch ex As Exception

		End Try

		Return True

	End Function

	''' <summary>
	''' If either dictionary is Nothing, the function returns the Boolean default False, so a
	''' missing set never overlaps.
	''' </summary>
	Public Shared Function SkillResponsibilityOverlaps(skillSetA As Dictionary(Of Integer, Struct_SkillQualificationEntry),
																										 skillSetB As Dictionary(Of Integer, Struct_SkillQualificationEntry)) As Boolean

		If skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then
			Return SkillResponsibilityOverlaps(skillSetA.Values, skillSetB.Values)
		End If

	End Function

	''' <summary>
	''' Determines if the specified skill sets have overlapping responsibilities. Two skill sets overlap if at least one skill is qualified for the same qualification type in both sets.
	''' </summary>
	''' <param name="skillSetA">the first skill set to compare</param>
	''' <param name="skillSetB">the second skill set to compare</param>
	''' <returns>
	''' <para>True, if at least one skill is qualified for the same qualification type in both sets, False otherwise.</para>
	''' </returns>
	Public Shared Function SkillResponsibilityOverlaps(skillSetA As IEnumerable(Of Struct_SkillQualificationEntry), skillSetB As IEnumerable(Of Struct_SkillQualificationEntry)) As Boolean

		Dim skillQualificationEntryA As Struct_SkillQualificationEntry
		Dim skillQualificationEntryB As Struct_SkillQualificationEntry

		Try
			If skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then

				' Each A entry is paired with the first B entry of the same SkillID, which means a
				' linear scan of B for every A entry; skills present in only one set are skipped.
				For Each skillQualificationEntryA In skillSetA

					skillQualificationEntryB = (From matchingEntry As Struct_SkillQualificationEntry In skillSetB
																Where matchingEntry.SkillID = skillQualificationEntryA.SkillID).FirstOrDefault

					If skillQualificationEntryB IsNot Nothing Then

						For Each acdQualificationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
							' Both sides use the one-argument IsQualified with the
							' Integer.MaxValue bound. For example, skill 7 qualified for EMail in
							' both sets returns True at once, while EMail in A and only Fax in B
							' is no overlap for that skill.
							If acdQualificationType <> SkillQualificationType.Undefined AndAlso
				 				skillQualificationEntryA.IsQualified(acdQualificationType) AndAlso
								skillQualificationEntryB.IsQualified(acdQualificationType) Then
								Return True
							End If
						Next

					End If

				Next

			End If

		Catch ex As Exception

		End Try

		Return False

	End Function

	''' <summary>
	''' Both Nothing means unchanged; exactly one Nothing falls through and returns the Boolean
	''' default, False.
	''' </summary>
	Public Shared Function SkillResponsibilityIsUnchanged(skillSetA As Dictionary(Of Integer, Struct_SkillQualificationEntry),
																												skillSetB As Dictionary(Of Integer, Struct_SkillQualificationEntry)) As Boolean

		If skillSetA Is Nothing AndAlso skillSetB Is Nothing Then
			Return True
		ElseIf skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then
			Return SkillResponsibilityIsUnchanged(skillSetA.Values, skillSetB.Values)
		End If

	End Function

	''' <summary>
	''' Compares the skill responsibilites of the specified skill sets.
	''' </summary>
	''' <param name="skillSetA">the first skill set to compare</param>
	''' <param name="skillSetB">the second skill set to compare</param>
	''' <returns>
	''' <para>True, if both skill sets are exactly the same with regard to the qualification level of each particular skill, False otherwise.</para>
	''' </returns>
	Public Shared Function SkillResponsibilityIsUnchanged(skillSetA As IEnumerable(Of Struct_SkillQualificationEntry),
																												skillSetB As IEnumerable(Of Struct_SkillQualificationEntry)) As Boolean

		Dim skillQualificationEntryA As Struct_SkillQualificationEntry
		Dim skillQualificationEntryB As Struct_SkillQualificationEntry

		Try
			If skillSetA IsNot Nothing AndAlso skillSetB IsNot Nothing Then

				' A different number of entries counts as a change before any per-skill
				' comparison.
				If skillSetA.Count <> skillSetB.Count Then Return False

				For Each skillQualificationEntryA In skillSetA

					skillQualificationEntryB = (From matchingEntry As Struct_SkillQualificationEntry In skillSetB
																Where matchingEntry.SkillID = skillQualificationEntryA.SkillID).FirstOrDefault

					If skillQualificationEntryB IsNot Nothing Then

						For Each acdQualificationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
							' A type counts as changed only when it flips between IsQualified and
							' HasNoQualificationAtAll, which are exact opposites. So a level that
							' moves but still passes IsQualified, or stays failing on both sides,
							' is no change. For example, WebChat passing in A and failing in B
							' returns False.
							If acdQualificationType <> SkillQualificationType.Undefined AndAlso
		   					(
									(skillQualificationEntryA.IsQualified(acdQualificationType) AndAlso
			 							skillQualificationEntryB.HasNoQualificationAtAll(acdQualificationType)) OrElse
		   						(skillQualificationEntryA.HasNoQualificationAtAll(acdQualificationType) AndAlso
			 							skillQualificationEntryB.IsQualified(acdQualificationType))
								) Then
								Return False
							End If
						Next

					Else

						' A skill in A with no entry of the same SkillID in B counts as a change.
						Return False

					End If

				Next

			Else

				' Reached only when at least one sequence is Nothing; the result is True only if
				' both are.
				Return skillSetA Is Nothing AndAlso skillSetB Is Nothing

			End If

		Catch ex As Exception

		End Try

		' Reaching here means every A entry found its SkillID in B and no type flipped; the
		' pairing runs from A's side only, with the count check as the only test on B's size.
		Return True

	End Function

	''' <summary>
	''' Compares skill.ID with each entry's SkillID and returns the first hit. The result is Nothing
	''' when nothing matches, when either argument is Nothing, or when the lookup throws; a thrown
	''' exception is traced.
	''' </summary>
	Public Shared Function GetEntry(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry), skill As Struct_Skill) As Struct_SkillQualificationEntry

		Try
			If skillQualificationEntries IsNot Nothing AndAlso skill IsNot Nothing Then
				Return (From entry As Struct_SkillQualificationEntry In skillQualificationEntries
																	  Where entry.SkillID = skill.ID).
					FirstOrDefault
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return Nothing

	End Function

	''' <summary>
	''' Returns the PredictiveCall level of the first entry with the given SkillID. -1 signals no
	''' list, no entry or a traced exception, the same value
	''' Struct_SkillQualification.GetQualification returns for an unknown name.
	''' </summary>
	Public Shared Function GetCampaignCallSkillQualification(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry), skillID As Integer) As Integer

		Try
			If skillQualificationEntries IsNot Nothing Then
				Dim skillQualificationEntry As Struct_SkillQualificationEntry = (From entry As Struct_SkillQualificationEntry In skillQualificationEntries
																																				  Where entry.SkillID = skillID).FirstOrDefault
				If skillQualificationEntry IsNot Nothing Then
					Return skillQualificationEntry.Qualification(SkillQualificationType.PredictiveCall)
				End If
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return -1

	End Function

	''' <summary>
	''' Finds the first entry for skill.ID and reads its level for skillQualificationType. It then
	''' returns the first Struct_SkillQualification whose Qualification equals that level; for
	''' example, an EMail level of 2 picks the definition with Qualification 2. If any step finds
	''' nothing or throws, the result is a new instance with Qualification -1, ID 0 and no Name, so
	''' the result is never Nothing.
	''' </summary>
	Public Shared Function GetSkillQualification(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry),
																							 skillQualifications As IEnumerable(Of Struct_SkillQualification),
																							 skill As Struct_Skill,
																							 skillQualificationType As SkillQualificationType) As Struct_SkillQualification

		Try
			If skillQualificationEntries IsNot Nothing AndAlso skillQualifications IsNot Nothing AndAlso skill IsNot Nothing Then

				Dim skillQualificationEntry As Struct_SkillQualificationEntry = (From entry As Struct_SkillQualificationEntry In skillQualificationEntries
																																				  Where entry.SkillID = skill.ID).FirstOrDefault

				If skillQualificationEntry IsNot Nothing Then

					Dim skillQualification As Struct_SkillQualification = (From qualification As Struct_SkillQualification In skillQualifications
																																 Where qualification.Qualification =
																																			 skillQualificationEntry.Qualification(
																																				 skillQualificationType)).FirstOrDefault

					If skillQualification IsNot Nothing Then
						Return skillQualification
					End If

				End If

			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return New Struct_SkillQualification With {.Qualification = -1}

	End Function

	''' <summary>
	''' Looks up the first entry with the given SkillID and applies IsQualified with the given
	''' bound; a missing list, a missing entry or a traced exception gives False.
	''' </summary>
	Public Shared Function IsQualificationAvailable(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry),
																									skillID As Integer,
																									skillQualificationType As SkillQualificationType,
																									Optional minQualificationLevel As Integer = Integer.MaxValue) As Boolean

		Try
			If skillQualificationEntries IsNot Nothing Then
				Dim skillQualificationEntry As Struct_SkillQualificationEntry = (From entry As Struct_SkillQualificationEntry In skillQualificationEntries
																																				  Where entry.SkillID = skillID).FirstOrDefault
				If skillQualificationEntry IsNot Nothing Then
					Return skillQualificationEntry.IsQualified(skillQualificationType, minQualificationLevel)
				End If
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False

	End Function

	''' <summary>
	''' Same lookup as IsQualificationAvailable, but the found entry must qualify for some ACD type
	''' through HasAnyAcdQualification.
	''' </summary>
	Public Shared Function IsQualificationAvailableForAnyAcd(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry),
																													 skillID As Integer,
																													 Optional minQualificationLevel As Integer = Integer.MaxValue) As Boolean

		Try
			If skillQualificationEntries IsNot Nothing Then
				Dim skillQualificationEntry As Struct_SkillQualificationEntry = (From entry As Struct_SkillQualificationEntry In skillQualificationEntries
																																				  Where entry.SkillID = skillID).FirstOrDefault
				If skillQualificationEntry IsNot Nothing Then
					Return skillQualificationEntry.HasAnyAcdQualification(minQualificationLevel)
				End If
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False

	End Function

	''' <summary>
	''' Defined as the negation of =, so its handling of Nothing follows that operator.
	''' </summary>
	Public Shared Operator <>(A As Struct_SkillQualificationEntry, B As Struct_SkillQualificationEntry) As Boolean

		Return Not A = B

	End Operator

	''' <summary>
	''' Equality over ID, SkillID and the level set, where the level set is compared with its own =
	''' operator. Both Nothing is equal and exactly one Nothing is not; a traced exception also
	''' gives False.
	''' </summary>
	Public Shared Operator =(A As Struct_SkillQualificationEntry, B As Struct_SkillQualificationEntry) As Boolean

		Try
			If A IsNot Nothing AndAlso B IsNot Nothing Then
				Return A.ID = B.ID AndAlso A.SkillID = B.SkillID AndAlso A.Qualification = B.Qualification
			ElseIf A Is Nothing AndAlso B Is Nothing Then
				Return True
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False

	End Operator

#Region " Auxilliary Methods "
	''' <summary>
	''' Each obsolete property below reads a single type's level; Outbound maps to PredictiveCall
	''' and Chat to WebChat.
	''' </summary>
	<Obsolete> Public ReadOnly Property QualificationInbound As Integer
		Get
			Return Me.Qualification(SkillQualificationType.InboundCall)
		End Get
	End Property
	<Obsolete> Public ReadOnly Property QualificationOutbound As Integer
		Get
			Return Me.Qualification(SkillQualificationType.PredictiveCall)
		End Get
	End Property
	<Obsolete> Public ReadOnly Property QualificationFax As Integer
		Get
			Return Me.Qualification(SkillQualificationType.Fax)
		End Get
	End Property
	<Obsolete> Public ReadOnly Property QualificationEMail As Integer
		Get
			Return Me.Qualification(SkillQualificationType.EMail)
		End Get
	End Property
	<Obsolete> Public ReadOnly Property QualificationChat As Integer
		Get
			Return Me.Qualification(SkillQualificationType.WebChat)
		End Get
	End Property

	''' <summary>
	''' Calls HasAnyQualification with its Integer.MaxValue default bound.
	''' </summary>
	<Obsolete> Public ReadOnly Property HasQualification() As Boolean
		Get
			Return Me.HasAnyQualification()
		End Get
	End Property
#End Region

End Class
End Namespace
