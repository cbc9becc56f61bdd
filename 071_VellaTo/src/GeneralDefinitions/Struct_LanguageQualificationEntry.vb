' Pairs a language ID with a numeric qualification and provides shared helpers that compare,
' search and look up sets of such entries. Dictionaries passed in are reduced to their Values, so
' keys play no part, and entries are matched by LanguageID, taking the first hit. An entry counts
' as qualified by KnowledgeLevel.IsQualified, with Integer.MaxValue as the default minimum. The
' value -1 stands for no qualification, both in the setter and in lookup results. Most lookup
' helpers log exceptions through the shared Trace and return a fallback, while the set comparisons
' swallow them.
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex.Tracing
Imports System.Reflection
Namespace GeneralDefinitions
    <ProtoContract>
    Public Class Struct_LanguageQualificationEntry

        ''' <summary>
        ''' Shared tracer used only by the catch blocks of the lookup helpers below.
        ''' </summary>
        Private Shared Property Trace As Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

        <ProtoMember(1)>
        Public Property ID As Integer
        <ProtoMember(2)>
        Public Overridable Property LanguageID As Integer
        Private _qualification As Integer
        <ProtoMember(3)>
        Public Overridable Property Qualification As Integer
            Get
                Return _qualification
            End Get
            Set(value As Integer)
                ' Any value that KnowledgeLevel.IsQualified rejects against Integer.MaxValue is
                ' stored as -1, so the field holds either an accepted level or -1.
                If KnowledgeLevel.IsQualified(value, Integer.MaxValue) Then
                    _qualification = value
                Else
                    _qualification = -1
                End If
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Goes through the Qualification property so the same -1 normalization applies; ID stays
        ''' 0.
        ''' </summary>
        Public Sub New(languageID As Integer, qualification As Integer)
            Me.LanguageID = languageID
            Me.Qualification = qualification
        End Sub

        ''' <summary>
        ''' Uses Integer.MaxValue as the minimum, which is the same check the Qualification setter
        ''' applies.
        ''' </summary>
        Public Function IsQualified() As Boolean
            Return IsQualified(Integer.MaxValue)
        End Function

        Public Function IsQualified(minQualification As Integer) As Boolean
            Return KnowledgeLevel.IsQualified(Qualification, minQualification)
        End Function

        ''' <summary>
        ''' Always the negation of IsQualified(), so exactly one of the two holds for any entry.
        ''' </summary>
        Public Function HasNoQualificationAtAll() As Boolean
            Return Not KnowledgeLevel.IsQualified(Qualification, Integer.MaxValue)
        End Function

        ''' <summary>
        ''' Check two language set for equality.
        ''' </summary>
        ''' <remarks>Only checks the LanguageID and Qualification of the LanguageQualificationEntry. Other properties will be ignored.</remarks>
        Public Shared Function LanguageSetsEqual(languageSetA As Dictionary(Of Integer, Struct_LanguageQualificationEntry), languageSetB As Dictionary(Of Integer, Struct_LanguageQualificationEntry)) As Boolean
            ' Two Nothing sets are equal and one Nothing set is not; keys are ignored because only
            ' Values are compared.
            If languageSetA Is Nothing AndAlso languageSetB Is Nothing Then Return True
            If languageSetA Is Nothing OrElse languageSetB Is Nothing Then Return False
            Return LanguageSetsEqual(languageSetA.Values, languageSetB.Values)
        End Function

        ''' <summary>
        ''' Check two language set for equality.
        ''' </summary>
        ''' <remarks>Only checks the LanguageID and Qualification of the LanguageQualificationEntry. Other properties will be ignored.</remarks>
        Public Shared Function LanguageSetsEqual(languageSetA As IEnumerable(Of Struct_LanguageQualificationEntry), languageSetB As IEnumerable(Of Struct_LanguageQualificationEntry)) As Boolean
            Try
                If languageSetA IsNot Nothing AndAlso languageSetB IsNot Nothing Then
                    ' The sets are equal when counts match and every A entry finds a B entry with
                    ' the same LanguageID and Qualification. Written as (LanguageID,
                    ' Qualification), A {(1,3),(2,0)} and B {(2,0),(1,3)} give True, while B
                    ' {(1,3),(2,1)} gives False. Only A is walked, so with repeated LanguageIDs a
                    ' B entry can stay unchecked.
                    If languageSetA.Count <> languageSetB.Count Then Return False
                    For Each lqeA As Struct_LanguageQualificationEntry In languageSetA
                        Dim lqeB As Struct_LanguageQualificationEntry = languageSetB.Where(Function(value) value.LanguageID = lqeA.LanguageID).FirstOrDefault
                        If lqeB Is Nothing OrElse lqeA.Qualification <> lqeB.Qualification Then Return False
                    Next
                Else
                    Return languageSetA Is Nothing AndAlso languageSetB Is Nothing
                End If
            Catch ex As Exception

            End Try
            ' An exception in the loop ends here and reports the sets as equal.
            Return True
        End Function

        ''' <summary>
        ''' Check a language set for overlapping language responsibilities.
        ''' </summary>
        Public Shared Function LanguageResponsibilityOverlaps(languageSetA As Dictionary(Of Integer, Struct_LanguageQualificationEntry), languageSetB As Dictionary(Of Integer, Struct_LanguageQualificationEntry)) As Boolean
            ' If either set is missing, there is no overlap.
            If languageSetA Is Nothing OrElse languageSetB Is Nothing Then Return False
            Return LanguageResponsibilityOverlaps(languageSetA.Values, languageSetB.Values)
        End Function

        ''' <summary>
        ''' Check a language set for overlapping language responsibilities.
        ''' </summary>
        Public Shared Function LanguageResponsibilityOverlaps(languageSetA As IEnumerable(Of Struct_LanguageQualificationEntry), languageSetB As IEnumerable(Of Struct_LanguageQualificationEntry)) As Boolean
            Try
                If languageSetA IsNot Nothing AndAlso languageSetB IsNot Nothing Then
                    ' Overlap means some LanguageID appears in both sets with both entries passing
                    ' IsQualified(). Languages present in only one set are skipped, and exceptions
                    ' are swallowed and yield False.
                    For Each lqeA As Struct_LanguageQualificationEntry In languageSetA
                        Dim lqeB As Struct_LanguageQualificationEntry = languageSetB.Where(Function(value) value.LanguageID = lqeA.LanguageID).FirstOrDefault
                        If lqeB Is Nothing Then Continue For
                        If lqeA.IsQualified AndAlso lqeB.IsQualified Then Return True
                    Next
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Check a language set for changes in language responsibilities.
        ''' </summary>
        Public Shared Function LanguageResponsibilityIsUnchanged(languageSetA As Dictionary(Of Integer, Struct_LanguageQualificationEntry), languageSetB As Dictionary(Of Integer, Struct_LanguageQualificationEntry)) As Boolean
            ' Null handling matches LanguageSetsEqual.
            If languageSetA Is Nothing AndAlso languageSetB Is Nothing Then Return True
            If languageSetA Is Nothing OrElse languageSetB Is Nothing Then Return False
            Return LanguageResponsibilityIsUnchanged(languageSetA.Values, languageSetB.Values)
        End Function

        ''' <summary>
        ''' Check a language set for changes in language responsibilities.
        ''' </summary>
        Public Shared Function LanguageResponsibilityIsUnchanged(languageSetA As IEnumerable(Of Struct_LanguageQualificationEntry), languageSetB As IEnumerable(Of Struct_LanguageQualificationEntry)) As Boolean
            Try
                If languageSetA IsNot Nothing AndAlso languageSetB IsNot Nothing Then
                    ' Only the qualified or not-qualified state per language is compared, not the
                    ' level. Two entries for language 1 with different Qualification numbers that
                    ' both pass IsQualified() count as unchanged. Counts must still match.
                    If languageSetA.Count <> languageSetB.Count Then Return False
                    For Each lqeA As Struct_LanguageQualificationEntry In languageSetA
                        Dim lqeB As Struct_LanguageQualificationEntry = languageSetB.Where(Function(value) value.LanguageID = lqeA.LanguageID).FirstOrDefault
                        ' A qualified language that disappears from B is a change, while an
                        ' unqualified one may be missing.
                        If lqeB Is Nothing AndAlso lqeA.IsQualified Then Return False
                        If lqeB Is Nothing Then Continue For
                        If lqeA.IsQualified AndAlso lqeB.HasNoQualificationAtAll Then Return False
                        If lqeA.HasNoQualificationAtAll AndAlso lqeB.IsQualified Then Return False
                    Next
                    ' This second pass catches languages that became qualified in B without any
                    ' entry in A.
                    For Each lqeB As Struct_LanguageQualificationEntry In languageSetB
                        If lqeB.IsQualified AndAlso Not languageSetA.Any(Function(value) value.LanguageID = lqeB.LanguageID) Then Return False
                    Next
                Else
                    Return languageSetA Is Nothing AndAlso languageSetB Is Nothing
                End If
            Catch ex As Exception

            End Try
            Return True
        End Function

        ''' <summary>
        ''' Returns the first entry whose LanguageID equals the language's ID. Returns Nothing when
        ''' none matches or an argument is Nothing.
        ''' </summary>
        Public Shared Function GetEntry(languageQualificationEntries As IEnumerable(Of Struct_LanguageQualificationEntry), [language] As Struct_Language) As Struct_LanguageQualificationEntry
            Try
                If languageQualificationEntries IsNot Nothing AndAlso [language] IsNot Nothing Then
                    Return languageQualificationEntries.FirstOrDefault(Function(entry) entry.LanguageID = [language].ID)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Resolves the language to its entry, then the entry's Qualification number to the first
        ''' qualification definition with that number. Never returns Nothing: any miss or error
        ''' yields a new definition with Qualification -1, ID 0 and no Name, so callers can read
        ''' .Qualification directly.
        ''' </summary>
        Public Shared Function GetLanguageQualification(languageQualificationEntries As IEnumerable(Of Struct_LanguageQualificationEntry), languageQualifications As IEnumerable(Of Struct_LanguageQualification), [language] As Struct_Language) As Struct_LanguageQualification
            Try
                If languageQualificationEntries IsNot Nothing AndAlso languageQualifications IsNot Nothing AndAlso [language] IsNot Nothing Then
                    Dim languageQualificationEntry As Struct_LanguageQualificationEntry = languageQualificationEntries.FirstOrDefault(Function(entry) entry.LanguageID = [language].ID)
                    If languageQualificationEntry IsNot Nothing Then
                        Dim languageQualification As Struct_LanguageQualification = languageQualifications.FirstOrDefault(Function(value) value.Qualification = languageQualificationEntry.Qualification)
                        If languageQualification IsNot Nothing Then Return languageQualification
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return New Struct_LanguageQualification With {.Qualification = -1}
        End Function

        ''' <summary>
        ''' Returns the stored Qualification of the first matching entry, which is already -1 when
        ''' the setter rejected the level. No match, Nothing arguments and errors also give -1, so
        ''' callers cannot tell these cases apart.
        ''' </summary>
        Public Shared Function GetQualification(languageQualificationEntries As IEnumerable(Of Struct_LanguageQualificationEntry), [language] As Struct_Language) As Integer
            Try
                If languageQualificationEntries IsNot Nothing AndAlso [language] IsNot Nothing Then
                    Dim languageQualificationEntry As Struct_LanguageQualificationEntry = languageQualificationEntries.FirstOrDefault(Function(entry) entry.LanguageID = [language].ID)
                    If languageQualificationEntry IsNot Nothing Then
                        Return languageQualificationEntry.Qualification
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Reverse lookup from a display name. "-" is reserved for no qualification and returns -1
        ''' without searching. Otherwise the first definition whose Name equals the text wins, using
        ''' VB string comparison.
        ''' </summary>
        Public Shared Function GetQualification(languageQualifications As IEnumerable(Of Struct_LanguageQualification), languageQualificationName As String) As Integer
            If languageQualifications IsNot Nothing AndAlso languageQualificationName <> "-" Then
                For Each entry As Struct_LanguageQualification In languageQualifications
                    If languageQualificationName = entry.Name Then Return entry.Qualification
                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' The default minimum makes this the same test as IsQualified(). A language with no entry,
        ''' a Nothing set or an error gives False.
        ''' </summary>
        Public Shared Function IsQualificationAvailable(languageQualificationEntries As IEnumerable(Of Struct_LanguageQualificationEntry), languageID As Integer, Optional minQualification As Integer = Integer.MaxValue) As Boolean
            Try
                If languageQualificationEntries IsNot Nothing Then
                    Dim languageQualificationEntry As Struct_LanguageQualificationEntry = languageQualificationEntries.FirstOrDefault(Function(value) value.LanguageID = languageID)
                    If languageQualificationEntry IsNot Nothing Then
                        Return languageQualificationEntry.IsQualified(minQualification)
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return False
        End Function

        Public Overrides Function ToString() As String
            Try
                ' Formats as (ID, LanguageID, Qualification); an entry built with New(4, x) whose
                ' level was rejected shows as (0, 4, -1).
                Return String.Format("({0}, {1}, {2})", ID, LanguageID, Qualification)
            Catch ex As Exception

            End Try
            Return "Struct_LanguageEntry"
        End Function

    End Class
End Namespace
