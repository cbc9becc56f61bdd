' Keeps a set of every internal and public number that belongs to the given agents, so callers can
' ask whether a number is a known user number.
Imports VellaTo.GeneralDefinitions

Public Class PBXUserNumberCache

    Private KnownNumbers As New HashSet(Of String)
    Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, GlobalElements.ServerVersion)

    Public Function Contains(Number As String) As Boolean
        Try
            ' A null or empty number is never reported as known.
            Return Not String.IsNullOrEmpty(Number) AndAlso
                   KnownNumbers.Contains(Number)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Sub Update(Agents As IEnumerable(Of Struct_Agent))
        Try
            Trace.Info("Update PBX user number cache")

            ' The new set is filled separately and swapped in whole, so Contains sees either the
            ' old set or the complete new one. Duplicate numbers collapse into one entry.
            Dim tempNumbers = New HashSet(Of String)

            For Each Agent In Agents
                Try
                    If Agent.InternalNumbers IsNot Nothing Then
                        For Each Number In Agent.InternalNumbers
                            tempNumbers.Add(Number)
                        Next
                    End If

                    If Agent.PublicNumbers IsNot Nothing Then
                        For Each Number In Agent.PublicNumbers
                            tempNumbers.Add(Number)
                        Next
                    End If
                Catch
                    ' A failing agent is skipped; numbers it added before the failure stay in the
                    ' new set.
                    Trace.Error("Update PBX user number cache failed for ", Agent)
                End Try
            Next

            KnownNumbers = tempNumbers

            Trace.Info("PBX user number cache has ", KnownNumbers.Count, " entries")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
