' Builds and fills the DevExpress pick lists that report filters use: a combo box of time grouping
' units and multi-select list boxes of agents, skills and languages, each with entries
' pre-selected from a dictionary of IDs. Every routine logs failures to the shared Trace and
' carries on, so a caller may get a partly filled control instead of an exception. TraceParam
' records the Crystal Reports parameter values used when a report is rendered.
Imports DevExpress.XtraEditors
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports CrystalDecisions.Shared

Public Module ReportGeneral
    ''' <summary>
    ''' Shared trace for the whole module, bound to the reporting facility and switch and stamped
    ''' with the version of the executing assembly.
    ''' </summary>
    Public Trace As New wellevex.Tracing.Trace(Tracing.TraceFacilities.ReportingTraceFacility,
                                                  Tracing.TraceSwitches.ReportingTraceSwitch,
                                                  Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' Returns a new combo of six units from minutes to years; each Text is localized while Tag
    ''' holds the fixed unit name.
    ''' </summary>
    Public Function Create_Group_Time_Type_List() As ComboBoxEdit
        Dim CB As New ComboBoxEdit()
        Try
            CB.Properties.Items.Clear()
            Dim item As New timeGroupItem
            item.Text = Localizer.Localize("FilterMinutes")
            item.Tag = ("Minutes")
            CB.Properties.Items.Add(item)

            Dim item0 As New timeGroupItem
            item0.Text = Localizer.Localize("FilterHours")
            item0.Tag = ("Hours")
            CB.Properties.Items.Add(item0)

            Dim item1 As New timeGroupItem
            item1.Text = Localizer.Localize("FilterDays")
            item1.Tag = ("Days")
            CB.Properties.Items.Add(item1)

            Dim item2 As New timeGroupItem
            item2.Text = Localizer.Localize("FilterWeeks")
            item2.Tag = ("Weeks")
            CB.Properties.Items.Add(item2)

            Dim item3 As New timeGroupItem
            item3.Text = Localizer.Localize("FilterMonth")
            item3.Tag = ("Months")
            CB.Properties.Items.Add(item3)

            Dim item4 As New timeGroupItem
            item4.Text = Localizer.Localize("FilterYears")
            item4.Tag = ("Years")
            CB.Properties.Items.Add(item4)

            ' Days is the default choice; if an earlier step throws, the combo is returned with
            ' only the items added so far.
            CB.SelectedItem = item1
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return CB
    End Function

    ''' <summary>
    ''' Refills the list with all agents and selects those whose ID is a key of SelectedEntryIDs;
    ''' the dictionary values are not read.
    ''' </summary>
    Public Sub Create_Agent_List(ByVal NLB As ListBoxControl, ByVal AgentConfigs As VellaTo.KeyedCollection(Of DisplayAgent), ByVal SelectedEntryIDs As Dictionary(Of Long, Long))
        Try
            Try
                ' A control created here is only referenced inside this method.
                If NLB Is Nothing Then NLB = New ListBoxControl

                NLB.Items.Clear()
                NLB.SelectionMode = SelectionMode.MultiExtended
                NLB.SortOrder = System.Windows.Forms.SortOrder.None
                ' Enumerable.OrderBy is stable, so the second sort by PBX keeps the name order
                ' within each PBX, giving PBX first and then Name.
                NLB.Items.AddRange(AgentConfigs.Values.OrderBy(Function(A) A.Name).OrderBy(Function(A) A.PBX).ToArray())
            Catch Ex As Exception
                Trace.Error(Ex)
            End Try
            ' A failure selecting one agent is logged and the loop goes on to the next.
            For Each Item As Struct_Agent In NLB.Items
                If SelectedEntryIDs.ContainsKey(Item.ID) Then
                    Try
                        NLB.SetSelected(NLB.Items.IndexOf(Item), True)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            NLB.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Create_Agent_List, the list is not cleared, so items already present are kept and
    ''' only new skills are added and given a selection state.
    ''' </summary>
    Public Sub Create_Skill_List(ByVal NLB As ListBoxControl, ByVal SelectedEntryIDs As Dictionary(Of Integer, Integer), ByVal Skills As Dictionary(Of Integer, Struct_Skill))
        Try
            Try
                If NLB Is Nothing Then NLB = New ListBoxControl
                NLB.SelectionMode = SelectionMode.MultiExtended
                NLB.SortOrder = System.Windows.Forms.SortOrder.None
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            If Not (Skills Is Nothing) Then
                ' The sorts are stable, so Deleted is the primary key, then IsPrivate, then Name;
                ' False sorts before True, putting active public skills first.
                For Each Item As Struct_Skill In Skills.Values.OrderBy(Function(L) L.Name).OrderBy(Function(L) L.IsPrivate).OrderBy(Function(L) L.Deleted)
                    Trace.Verbose("CreateSkillList: ", Item)
                    ' Contains compares by the item's equality, so a skill already in the list
                    ' keeps its current selection.
                    If Not NLB.Items.Contains(Item) Then
                        Trace.Verbose("CreateSkillList: ", Item, " is not in list")
                        Try
                            Trace.Verbose("CreateSkillList: ", Item, " try add to list")
                            NLB.Items.Add(Item)
                            Trace.Verbose("CreateSkillList: ", Item, " added succesfully")
                            ' A Nothing SelectedEntryIDs throws here, is logged, and leaves the
                            ' skill added but unselected.
                            If SelectedEntryIDs.ContainsKey(Item.ID) Then
                                Trace.Verbose("CreateSkillList: ", Item, " marked as selcted")
                                NLB.SetSelected(NLB.Items.IndexOf(Item), True)
                            Else
                                Trace.Verbose("CreateSkillList: ", Item, " markes as unslected")
                                NLB.SetSelected(NLB.Items.IndexOf(Item), False)
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when any Struct_Language or Struct_Skill in the list has exactly this Name; the type
    ''' test is exact, so other item types, including subclasses, never match.
    ''' </summary>
    Private Function CheckList(ByVal List As ListBoxControl, ByVal Item As String) As Boolean
        Try
            For Each L As Object In List.Items
                Dim lT As Type = L.GetType()
                If lT = GetType(Struct_Language) Then
                    If DirectCast(L, Struct_Language).Name = Item Then
                        Return True
                    End If
                ElseIf lT = GetType(Struct_Skill) Then
                    If DirectCast(L, Struct_Skill).Name = Item Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same steps as Create_Skill_List, for languages, with the same sort order, the same skipping
    ''' of existing items and the same selection by ID.
    ''' </summary>
    Public Sub Create_Language_List(ByVal NLB As ListBoxControl, ByVal SelectedEntryIDs As Dictionary(Of Integer, Integer), ByVal Languages As KeyedCollection(Of Struct_Language))
        Try
            Try
                If NLB Is Nothing Then NLB = New ListBoxControl
                NLB.SelectionMode = SelectionMode.MultiExtended
                NLB.SortOrder = System.Windows.Forms.SortOrder.None
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            If Not Languages Is Nothing Then
                For Each Item As Struct_Language In Languages.Values.OrderBy(Function(L) L.Name).OrderBy(Function(L) L.IsPrivate).OrderBy(Function(L) L.Deleted)
                    Trace.Verbose("CreateLanguageList: ", Item)
                    If Not NLB.Items.Contains(Item) Then
                        Trace.Verbose("CreateLanguageList: ", Item, " is not in list")
                        Try
                            Trace.Verbose("CreateLanguageList: ", Item, "try add to list")
                            NLB.Items.Add(Item)
                            Trace.Verbose("CreateLanguageList: ", Item, "added succesfully")
                            If SelectedEntryIDs.ContainsKey(Item.ID) Then
                                Trace.Verbose("CreateLanguageList: ", Item, " marked as selected")
                                NLB.SetSelected(NLB.Items.IndexOf(Item), True)
                            Else
                                Trace.Verbose("CreateLanguageList: ", Item, " marked as unselected")
                                NLB.SetSelected(NLB.Items.IndexOf(Item), False)
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one info line naming the report, its ID, the parameter, its value type and the value;
    ''' a Nothing Value makes ToString throw, which is logged as an error instead of the info line.
    ''' </summary>
    Public Sub TraceParam(ByVal Param As ParameterField, ByVal Value As Object, ByVal Report As Struct_CrystalReport)
        Try
            Trace.Info("Render Report ",
                       Report.Name, "(", Report.ID, ") Parameter: ",
                       Param.Name & " of kind " & Param.ParameterValueType.ToString() &
                        " with value " & Value.ToString())
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Module
