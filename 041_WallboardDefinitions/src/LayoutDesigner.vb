' Edits one wallboard display configuration in a dialog made of a layout designer panel plus
' general and special filter tabs. The caller supplies lookup collections (skills, agents,
' languages, qualifications), which fill the filter lists. It also supplies a WallboardDisplay,
' whose serialized layout is restored into the designer unless IsNew is already set. When the form
' is shown, the filter controls are loaded from the display's Filter, or from defaults for a new
' display. On Save the layout is serialized to bytes, the editor values are written back into that
' same WallboardDisplay object, and OnSave is raised.
Imports DevExpress.Skins
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Client.GeneralFunctions
Imports wellevex.Client.GeneralInterfaces
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.ControlExtensions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralTrace
Imports VellaTo.Permissions.Base
Imports myCCControls
Imports myCCControls.myCCGeneral
Imports OEMSettings

Public Class LayoutDesigner
    Implements IDragManager

#Region "Properties"


#Region "Reference to custom forms"
#Region "Custom Forms"
#Region "Filters"
#Region "General"
#End Region
#End Region
#End Region
#End Region

#Region "Standard Properties"
    ''' <summary>
    ''' Raised only at the end of Save, after the name, flags, layout bytes and Filter have all been
    ''' written into WallboardDisplay, so handlers can persist that object directly; an exception
    ''' during Save skips the event.
    ''' </summary>
    Public Event OnSave(ByVal sender As LayoutDesigner)


    ''' <summary>
    ''' Its caption is set to the localized "Designer" text in the constructor.
    ''' </summary>
    Private WithEvents LayoutControlGroup As LayoutControlGroup = New LayoutControlGroup
    Public Property IsNew As Boolean
        Get
            Return _IsNew
        End Get
        Set(ByVal value As Boolean)
            ' Only a True value is pushed to the filter forms; setting False leaves their IsNew
            ' flags as they were. The WallboardDisplay setter reads this flag, so assign IsNew
            ' before WallboardDisplay when creating a new display, or the layout restore will
            ' already have run.
            _IsNew = value
            If _IsNew Then
                ' The filter forms are checked for Nothing here because this setter may run before
                ' they exist.
                If Not GeneralFilterForm Is Nothing Then GeneralFilterForm.IsNew = True
                If Not SpecialFilterForm Is Nothing Then SpecialFilterForm.IsNew = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Full, so a designer whose Permission is never assigned keeps every control in
    ''' its designer state.
    ''' </summary>
    Private _Permission As New VellaTo.Permissions.Permission With {.Permission = VellaTo.Permissions.Base.Permission.Full}


    Public Property Permission As VellaTo.Permissions.Permission
        Get
            Return _Permission
        End Get
        Set(ByVal value As VellaTo.Permissions.Permission)
            _Permission = value
            Try
                ' The Read and other branches first change the whole control tree recursively,
                ' then re-enable BTNCancel alone, so the dialog can still be closed. The order
                ' matters: reversing it would disable the button again.
                If Permission = VellaTo.Permissions.Base.Permission.Full Then

                    SetControlState(Me, VellaTo.Permissions.Base.Permission.Full)
                ElseIf Permission = VellaTo.Permissions.Base.Permission.Read Then
                    SetControlState(Me, VellaTo.Permissions.Base.Permission.Read)

                    SetControlState(Me.BTNCancel, VellaTo.Permissions.Base.Permission.Full)
                Else
                    SetControlState(Me, VellaTo.Permissions.Base.Permission.None)
                    SetControlState(Me.BTNCancel, VellaTo.Permissions.Base.Permission.Full)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Captured once when the form is created from the local zone's offset at that moment. Save
    ''' subtracts it and Shown adds it back, so a value round-trips unchanged as long as both use
    ''' this same instance.
    ''' </summary>
    Private UtcOffset As TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now)
#End Region

#Region "Language and Culture"
    ''' <summary>
    ''' Fills the language combo from the project's supported culture names, wrapping each in a
    ''' CultureInfoItem.
    ''' </summary>
    Private Sub CultureFinder()
        Try
            Me.CultureCB.Properties.Items.Clear()
            For Each culture As String In ProjectSpecifics.ProjectConstants.SupportedLanguages
                ' The per-item Try means a culture name that fails to construct is traced and
                ' skipped while the remaining names are still added.
                Try
                    Dim item = New CultureInfoItem(culture)
                    ' Invariant culture entries are left out of the combo, so Save can never pick
                    ' one from the list.
                    If Not item.IsInvariant Then
                        Me.CultureCB.Properties.Items.Add(item)
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region
#End Region

#Region "public"
    ''' <summary>
    ''' Applies a permission state to a control and then to all of its descendants. The descent
    ''' happens even for the container types excluded below, so a tab page or group is never
    ''' disabled itself, but its children are.
    ''' </summary>
    Public Sub SetControlState(ByVal Control As Control, ByVal State As VellaTo.Permissions.Base.Permission)
        Try
            ' Only exact type matches are excluded, plus classes deriving directly from XtraForm.
            ' A subclass of a tab page, group control or scroll bar would still be disabled or
            ' hidden.
            If Not Control.GetType Is GetType(DevExpress.XtraTab.XtraTabPage) _
                   And Not Control.GetType Is GetType(DevExpress.XtraTab.XtraTabControl) _
                   And Not Control.GetType Is GetType(DevExpress.XtraEditors.GroupControl) _
                   And Not Control.GetType Is GetType(DevExpress.XtraEditors.XtraForm) _
                   And Not Control.GetType Is GetType(DevExpress.XtraEditors.HScrollBar) _
                   And Not Control.GetType Is GetType(DevExpress.XtraEditors.VScrollBar) _
                   And Not Control.GetType.BaseType Is GetType(DevExpress.XtraEditors.XtraForm) Then
                Select Case State
                    Case VellaTo.Permissions.Base.Permission.Full
                        ' Full only sets Enabled; it does not change Visible, so a control hidden
                        ' by an earlier None call stays hidden.
                        Control.Enabled = True
                    Case VellaTo.Permissions.Base.Permission.Read
                        Control.Enabled = False
                    ' None hides the control, while Read only disables it.
                    Case VellaTo.Permissions.Base.Permission.None
                        Control.Enabled = False
                        Control.Visible = False

                End Select

            End If
            ' The recursion runs outside the type test above, which is what lets children of
            ' excluded containers receive the state. An exception anywhere in a subtree is traced
            ' at the level where it was caught, and the siblings that level had not yet reached
            ' are left unchanged.
            For Each subcontrol As Control In Control.Controls
                SetControlState(subcontrol, State)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the display being edited; Save writes into this same object rather than creating a new
    ''' one, so the caller's reference sees the changes.
    ''' </summary>
    Private _Display As Struct_WallboardDisplayConfiguration
    Public Property WallboardDisplay As Struct_WallboardDisplayConfiguration
        Get
            Return _Display
        End Get
        Set(ByVal value As Struct_WallboardDisplayConfiguration)
            _Display = value

            Try
                ' For an existing display, assigning SerializedDisplay runs Restore, which loads
                ' the stored layout into the designer panel. A new display, or one without layout
                ' bytes, keeps the empty designer.
                If IsNew = False Then
                    If WallboardDisplay IsNot Nothing AndAlso WallboardDisplay.SerializedLayoutControl IsNot Nothing Then
                        SerializedDisplay = WallboardDisplay.SerializedLayoutControl
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Sub New()

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' The group caption is localized before SetUI, so all visible texts are localized
            ' before the tab lookup and the combos are filled.
            Me.LayoutControlGroup.Text = Localizer.Localize("Designer")


            SetUI()
            ' Indexes the tab pages by their Name. Dictionary.Add throws on a duplicate name, and
            ' the outer Catch would then skip FillColorScheme, CultureFinder and the scroll
            ' setting that follow.
            For Each _page As DevExpress.XtraTab.XtraTabPage In TabControl.TabPages
                TabList.Add(_page.Name, _page)
            Next

            FillColorScheme()
            CultureFinder()
            ' Disables only the horizontal scroll bar of the components panel; vertical scrolling
            ' is left as configured.
            WallboardComponentsPanel.HorizontalScroll.Enabled = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private CurrentDragControl As WallboardControl
    Private TabList As Dictionary(Of String, DevExpress.XtraTab.XtraTabPage) = New Dictionary(Of String, DevExpress.XtraTab.XtraTabPage)
    Private CurrentDragEffect As DragDropEffects
    Private _IsNew As Boolean = False
    ''' <summary>
    ''' Part of the IDragManager contract; the drag cursor is left to the default handling because
    ''' this body does nothing.
    ''' </summary>
    Public Sub SetDragCursor(ByVal effect As System.Windows.Forms.DragDropEffects) Implements IDragManager.SetDragCursor

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Setting DialogResult before Close lets a caller using ShowDialog see Cancel and skip
        ' persisting; nothing is written into WallboardDisplay on this path.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            ' The layout is serialized into the backing field rather than through
            ' SerializedDisplay, because the property setter would immediately run Restore and
            ' reload what is already shown.
            Dim serializer As New LayoutControlSerializer(WallboardLayoutPanel.LayoutControl)
            _SerializedDisplay = serializer.SerializeToBytes
            ' Any exception from serializing is discarded without a trace, and the dialog still
            ' closes with OK; Save has its own Try and traces its own errors.
            Save()
        Catch
        End Try
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Setting this property both stores the bytes and rebuilds the designer from them, so it is
    ''' the entry point for loading a layout. Reading it returns whatever was last restored or
    ''' saved.
    ''' </summary>
    Public Property SerializedDisplay As Byte()
        Get
            Return _SerializedDisplay
        End Get
        Set(ByVal value As Byte())
            _SerializedDisplay = value
            Restore()
        End Set
    End Property

    Private Sub Restore()
        Try

            Dim serializer As LayoutControlSerializer = Nothing
            ' GetSerializer picks a serializer matching the stored bytes, and that serializer then
            ' rebuilds the items into the designer's layout control.
            serializer = LayoutControlSerializer.GetSerializer(SerializedDisplay)
            serializer.Restore(WallboardLayoutPanel.LayoutControl)
            With WallboardLayoutPanel
                ' After restoring, the panel takes the current thread's UI culture, the
                ' hidden-items list is emptied and the panel rescales. An exception at any step is
                ' discarded, leaving the layout as far as it got.
                .Culture = System.Threading.Thread.CurrentThread.CurrentUICulture
                .LayoutControl.HiddenItems.Clear()
                .PerformAutoScale()
            End With

        Catch
        End Try
    End Sub

    Private _SerializedDisplay As Byte()
    ''' <summary>
    ''' Copies the dialog's state into WallboardDisplay, which must already be set, then raises
    ''' OnSave. The content flags come from scanning the current layout, and the filter values come
    ''' from the two filter forms.
    ''' </summary>
    Private Sub Save()
        Try
            With WallboardDisplay
                .Name = NameValue.Text.Trim
                .Description = VariableDescriptionValue.Text.Trim
                ' Each flag is True when at least one layout item hosts a control of the matching
                ' kind. For a layout with one chart and one image, only hasCharts and hasPictures
                ' are True.
                .hasCharts = hasCharts()
                .hasGauges = hasGauages()
                .hasTables = hasTables()
                .hasTexts = hasTexts()
                .hasPictures = hasPictures()
                .hasBrowsers = hasBrowsers()
                ' Uses the bytes that BTNSave_Click serialized just before calling Save, so the
                ' stored layout matches what is on screen.
                .SerializedLayoutControl = SerializedDisplay
                If BackgroundColorEB.SelectedItem IsNot Nothing Then
                    .Theme = CStr(BackgroundColorEB.SelectedItem)
                Else
                    ' Falls back to the skin name "Whiteprint" when no skin is selected.
                    .Theme = "Whiteprint"
                End If
                If CultureCB.SelectedItem IsNot Nothing Then
                    .Culture = CType(CultureCB.SelectedItem, CultureInfoItem).Name
                Else
                    ' Without a selected culture the first supported language is stored;
                    ' FirstOrDefault yields Nothing if that list is empty.
                    .Culture = ProjectSpecifics.ProjectConstants.SupportedLanguages.FirstOrDefault
                End If
            End With

            With WallboardDisplay.Filter
                .ShowUnconfiguredUsers = Me.GeneralFilterForm.ShowUnconfiguredUsersCheckEdit.Checked
                .ShowConversations(ChannelType.PhoneCall) = Me.GeneralFilterForm.ShowPhoneCallsCheckEdit.Checked
                .ShowConversations(ChannelType.Email) = Me.GeneralFilterForm.ShowEMailsCheckEdit.Checked
                .ShowConversations(ChannelType.Fax) = Me.GeneralFilterForm.ShowFaxesCheckEdit.Checked
                .ShowConversations(ChannelType.Webchat) = Me.GeneralFilterForm.ShowWebChatsCheckEdit.Checked
                .ShowManuallyClosedAlarms = Me.GeneralFilterForm.ShowManuallyClosedAlarmsCheckEdit.Checked

                .ShowPrivateConversations = Me.GeneralFilterForm.ShowPrivateConversationsCheckEdit.Checked
                .ShowQualifiedConversations = Me.GeneralFilterForm.ShowQualifiedConversationsCheckEdit.Checked
                .ShowManualConversations = Me.GeneralFilterForm.ShowManualConversationsCheckEdit.Checked
                .UseMaxEscalationLevel = Me.SpecialFilterForm.UseMaxEscaltionLevelsCB.Checked

                ' Each ID set is created if missing and then cleared and refilled from the list
                ' selection, so the stored set always reflects only the current selection. For
                ' example, selecting skills with IDs 4 and 9 stores exactly {4, 9}.
                If .Skills Is Nothing Then .Skills = New HashSet(Of Integer)()
                .Skills.Clear()
                For Each skill As Struct_Skill In Me.GeneralFilterForm.SkillsValue.SelectedItems
                    .Skills.Add(skill.ID)
                Next
                ' The UseAll flags are stored alongside the ID sets, so a display can keep a
                ' selection and still mark all items as used.
                .UseAllSkills = Me.GeneralFilterForm.UseAllSkillsCB.Checked
                If .Agents Is Nothing Then .Agents = New HashSet(Of Long)()
                .Agents.Clear()
                For Each agent As Struct_Agent In Me.GeneralFilterForm.AgentsValue.SelectedItems
                    .Agents.Add(agent.ID)
                Next
                .UseAllAgents = Me.GeneralFilterForm.UseAllAgentsCB.Checked
                If .Languages Is Nothing Then .Languages = New HashSet(Of Integer)()
                .Languages.Clear()
                For Each language As Struct_Language In Me.GeneralFilterForm.LanguagesValue.SelectedItems
                    .Languages.Add(language.ID)
                Next
                .UseAllLanguages = Me.GeneralFilterForm.UseAllLanguagesCB.Checked

                ' The "-" placeholder added by the qualification setters carries Integer.MaxValue,
                ' so picking it stores MaxValue, which Shown later maps back to "-". With no
                ' selected item the previous value in Filter is kept.
                If Me.SpecialFilterForm.MaxLanguageQualificationValue.SelectedItem IsNot Nothing Then
                    .MaxLanguageQualification = If(DirectCast(Me.SpecialFilterForm.MaxLanguageQualificationValue.SelectedItem, Struct_LanguageQualification)?.Qualification, Integer.MaxValue)

                End If
                If Me.SpecialFilterForm.MaxInboundQualificationValue.SelectedItem IsNot Nothing Then
                    ' One inbound choice is written to all six inbound-type channels at once.
                    ' Shown reads back only the InboundCall level, so the six must stay equal for
                    ' the combo to show the right item.
                    Dim Qual As Integer = If(DirectCast(Me.SpecialFilterForm.MaxInboundQualificationValue.SelectedItem, Struct_SkillQualification)?.Qualification, Integer.MaxValue)
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall) = Qual
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.Email) = Qual
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebCallback) = Qual
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.Fax) = Qual
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.VirtualCall) = Qual
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebChat) = Qual


                End If
                If Me.SpecialFilterForm.MaxOutboundQualificationValue.SelectedItem IsNot Nothing Then
                    ' The outbound combo sets only the PredictiveCall level; Shown reads the same
                    ' single level back.
                    .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = If(DirectCast(Me.SpecialFilterForm.MaxOutboundQualificationValue.SelectedItem, Struct_SkillQualification)?.Qualification, Integer.MaxValue)
                End If

                ' The time span text is converted by MakeValue and used as a whole number of
                ' seconds.
                .TimeSpan = New TimeSpan(0, 0, MakeValue(SpecialFilterForm.TimespanValue.Text))
                ' Edited times are local; subtracting the offset stores them shifted to UTC. With
                ' an offset of +02:00, a start of 08:00 is stored as 06:00.
                .FirstDataTime = SpecialFilterForm.StartTimeValue.EditTimeSpan.Add(-UtcOffset)
                ' An end time of 00:00 is taken as the end of the day. With an offset of +02:00 it
                ' becomes 00:00 - 2h + 1 day = 22:00, not -02:00.
                If SpecialFilterForm.EndTimeValue.EditTimeSpan = TimeSpan.Zero Then
                    .LastDataTime = SpecialFilterForm.EndTimeValue.EditTimeSpan.Add(-UtcOffset).Add(New TimeSpan(1, 0, 0, 0))
                Else
                    .LastDataTime = SpecialFilterForm.EndTimeValue.EditTimeSpan.Add(-UtcOffset)
                End If


            End With

            RaiseEvent OnSave(Me)

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each of the has… scans walks the layout's items and returns True at the first
    ''' LayoutControlItem whose hosted control is of the wanted type. An empty layout, or an
    ''' exception during the scan, yields False.
    ''' </summary>
    Private Function hasPictures() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardImageControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Private Function hasBrowsers() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardBrowserControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Private Function hasTexts() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardLabelControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Private Function hasTables() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardTableControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Private Function hasGauages() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    ' The gauge flag is set by any of three control kinds: gauge, digital display
                    ' and state indicator.
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardGaugeControl OrElse TypeOf CType(item, LayoutControlItem).Control Is WallboardDigitalControl OrElse TypeOf CType(item, LayoutControlItem).Control Is WallboardStateIndicatorControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Private Function hasCharts() As Boolean
        Try
            For Each item As Object In WallboardLayoutPanel.LayoutControl.Items
                If TypeOf item Is LayoutControlItem Then
                    If TypeOf CType(item, LayoutControlItem).Control Is WallboardChartControl Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

#Region "Skills"
    ''' <summary>
    ''' The collection setters below fill the matching filter-form lists when assigned. They reach
    ''' GeneralFilterForm and SpecialFilterForm without a Nothing check, so those forms must exist
    ''' first.
    ''' </summary>
    Private _Skills As New KeyedCollection(Of Struct_Skill)
    Public Property Skills As KeyedCollection(Of Struct_Skill)
        Get
            Return _Skills
        End Get
        Set(ByVal value As KeyedCollection(Of Struct_Skill))
            _Skills = value
            ' The items are appended with AddRange to whatever the list already holds; the list is
            ' not emptied first. Shown matches selections against these items by position, so they
            ' must be loaded before the form is shown.
            If Skills IsNot Nothing Then Me.GeneralFilterForm.SkillsValue.Items.AddRange(Skills.ToArray())
        End Set
    End Property
#Region "Agents"
    Private m_Agents As New KeyedCollection(Of DisplayAgent)
    Public Property Agents As KeyedCollection(Of DisplayAgent)
        Get
            Return m_Agents
        End Get
        Set(ByVal value As KeyedCollection(Of DisplayAgent))
            m_Agents = value
            If Agents IsNot Nothing Then Me.GeneralFilterForm.AgentsValue.Items.AddRange(Agents.ToArray())

        End Set
    End Property
#End Region
#End Region

#Region "Languages"
    Private _Languages As New KeyedCollection(Of Struct_Language)
    Public Property Languages As KeyedCollection(Of Struct_Language)
        Get
            Return _Languages
        End Get
        Set(ByVal value As KeyedCollection(Of Struct_Language))
            _Languages = value
            If Languages IsNot Nothing Then
                Me.GeneralFilterForm.LanguagesValue.Items.AddRange(Languages.ToArray())

            End If

        End Set
    End Property

    ''' <summary>
    ''' Feeds the maximum language qualification combo. A "-" entry with Qualification
    ''' Integer.MaxValue goes first; Save and Shown treat it as "no limit".
    ''' </summary>
    Private _LanguageQualifications As New KeyedCollection(Of Struct_LanguageQualification)
    Public Property LanguageQualifications As KeyedCollection(Of Struct_LanguageQualification)
        Get
            Return _LanguageQualifications
        End Get
        Set(ByVal value As KeyedCollection(Of Struct_LanguageQualification))
            _LanguageQualifications = value
            If LanguageQualifications IsNot Nothing Then

                With SpecialFilterForm.MaxLanguageQualificationValue.Properties.Items
                    ' BeginUpdate and EndUpdate bracket the additions, and EndUpdate sits in
                    ' Finally so the combo leaves update mode even if adding an item fails.
                    .BeginUpdate()
                    Try
                        .Add(New Struct_LanguageQualification With {.Name = "-", .ID = 0, .Qualification = Integer.MaxValue})
                        For Each item In LanguageQualifications.Values
                            If item IsNot Nothing Then .Add(item)
                        Next
                    Catch ex As Exception
                        Trace.Error(ex)
                    Finally
                        .EndUpdate()
                    End Try
                End With

                ' Clears any selection in the languages list after the qualification combo has
                ' been filled.
                Me.GeneralFilterForm.LanguagesValue.SelectedIndex = -1

            End If
        End Set
    End Property
#End Region

#Region "Inbound Skill Qualifications"
    Private _SkillQualificationsInbound As New KeyedCollection(Of Struct_SkillQualification)
    Public Property SkillQualificationsInbound As KeyedCollection(Of Struct_SkillQualification)
        Get
            Return _SkillQualificationsInbound
        End Get
        Set(ByVal value As KeyedCollection(Of Struct_SkillQualification))
            _SkillQualificationsInbound = value
            If SkillQualificationsInbound IsNot Nothing Then
                ' The same "-" no-limit entry is added first here, though without Begin/EndUpdate;
                ' Nothing entries in the source collection are skipped.
                SpecialFilterForm.MaxInboundQualificationValue.Properties.Items.Add(New Struct_SkillQualification With {.ID = 0, .Name = "-", .Qualification = Integer.MaxValue})
                For Each item In SkillQualificationsInbound.Values
                    If item IsNot Nothing Then SpecialFilterForm.MaxInboundQualificationValue.Properties.Items.Add(item)
                Next
            End If

        End Set
    End Property
#End Region

#Region "Outbound Skill Qualifications"
    Private _SkillQualificationsOutbound As New KeyedCollection(Of Struct_SkillQualification)
    Public Property SkillQualificationsOutbound As KeyedCollection(Of Struct_SkillQualification)
        Get
            Return _SkillQualificationsOutbound
        End Get
        Set(ByVal value As KeyedCollection(Of Struct_SkillQualification))
            _SkillQualificationsOutbound = value
            If SkillQualificationsOutbound IsNot Nothing Then
                ' The outbound combo gets its own "-" entry, which Shown selects whenever the
                ' stored PredictiveCall level is MaxValue or not qualified.
                SpecialFilterForm.MaxOutboundQualificationValue.Properties.Items.Add(New Struct_SkillQualification With {.ID = 0, .Name = "-", .Qualification = Integer.MaxValue})
                For Each item In SkillQualificationsOutbound.Values
                    If item IsNot Nothing Then SpecialFilterForm.MaxOutboundQualificationValue.Properties.Items.Add(item)
                Next
            End If

        End Set
    End Property
#End Region

#End Region

#Region "Private"
    ''' <summary>
    ''' Keeps the window title in step with the name box, falling back to the localized default
    ''' title when the box is empty.
    ''' </summary>
    Private Sub NameValue_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        If NameValue.Text = String.Empty Then
            Me.Text = Localizer.Localize("Wallboard_DisplayConfiguration")
        Else
            Me.Text = NameValue.Text
        End If

    End Sub





    ''' <summary>
    ''' Loads the stored configuration into the filter controls once the form is displayed, so the
    ''' lists and combos filled by the property setters are already populated. WallboardDisplay and
    ''' its Filter are read even for a new display, so both must be set.
    ''' </summary>
    Private Sub VariableDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Dim Index As Integer
            With GeneralFilterForm
                ' A new display gets fixed defaults: every channel and conversation kind is shown,
                ' and only unconfigured users are hidden.
                If IsNew Then
                    .ShowUnconfiguredUsersCheckEdit.Checked = False
                    .ShowPhoneCallsCheckEdit.Checked = True
                    .ShowEMailsCheckEdit.Checked = True
                    .ShowFaxesCheckEdit.Checked = True
                    .ShowWebChatsCheckEdit.Checked = True
                    .ShowManuallyClosedAlarmsCheckEdit.Checked = True
                    .ShowPrivateConversationsCheckEdit.Checked = True
                    .ShowQualifiedConversationsCheckEdit.Checked = True
                    .ShowManualConversationsCheckEdit.Checked = True
                Else
                    .ShowUnconfiguredUsersCheckEdit.Checked = WallboardDisplay.Filter.ShowUnconfiguredUsers
                    .ShowPhoneCallsCheckEdit.Checked = WallboardDisplay.Filter.ShowConversations(ChannelType.PhoneCall)
                    .ShowEMailsCheckEdit.Checked = WallboardDisplay.Filter.ShowConversations(ChannelType.Email)
                    .ShowFaxesCheckEdit.Checked = WallboardDisplay.Filter.ShowConversations(ChannelType.Fax)
                    .ShowWebChatsCheckEdit.Checked = WallboardDisplay.Filter.ShowConversations(ChannelType.Webchat)
                    .ShowManuallyClosedAlarmsCheckEdit.Checked = WallboardDisplay.Filter.ShowManuallyClosedAlarms
                    .ShowPrivateConversationsCheckEdit.Checked = WallboardDisplay.Filter.ShowPrivateConversations
                    .ShowQualifiedConversationsCheckEdit.Checked = WallboardDisplay.Filter.ShowQualifiedConversations
                    .ShowManualConversationsCheckEdit.Checked = WallboardDisplay.Filter.ShowManualConversations

                End If

            End With

            ' The escalation flag is loaded from the Filter for new and existing displays alike.
            SpecialFilterForm.UseMaxEscaltionLevelsCB.Checked = WallboardDisplay.Filter.UseMaxEscalationLevel


            ' Selects the combo entry whose culture name equals the stored one; with no match the
            ' combo keeps its current selection.
            For Each culture As CultureInfoItem In CultureCB.Properties.Items
                If culture.Name = WallboardDisplay.Culture Then
                    Me.CultureCB.SelectedItem = culture
                    Exit For
                End If
            Next
            Index = 0
            ' Index runs in parallel with the list items, so SetSelected addresses the same row
            ' being tested. When the stored set is Nothing, no selection is changed at all.
            For Each skill As Struct_Skill In Me.GeneralFilterForm.SkillsValue.Items
                If WallboardDisplay.Filter.Skills IsNot Nothing Then
                    If WallboardDisplay.Filter.Skills.Contains(skill.ID) Then
                        Me.GeneralFilterForm.SkillsValue.SetSelected(Index, True)

                    Else
                        Me.GeneralFilterForm.SkillsValue.SetSelected(Index, False)
                    End If
                End If
                Index = Index + 1
            Next

            ' The UseAll flags are loaded only for existing displays, so a new display keeps the
            ' check boxes' designer defaults.
            If Not IsNew Then Me.GeneralFilterForm.UseAllSkillsCB.Checked = WallboardDisplay.Filter.UseAllSkills

            Index = 0
            For Each agent As Struct_Agent In Me.GeneralFilterForm.AgentsValue.Items
                If WallboardDisplay.Filter.Agents IsNot Nothing Then
                    If WallboardDisplay.Filter.Agents.Contains(agent.ID) Then
                        Me.GeneralFilterForm.AgentsValue.SetSelected(Index, True)

                    Else
                        Me.GeneralFilterForm.AgentsValue.SetSelected(Index, False)
                    End If
                End If
                Index = Index + 1
            Next
            If Not IsNew Then Me.GeneralFilterForm.UseAllAgentsCB.Checked = WallboardDisplay.Filter.UseAllAgents

            Index = 0
            For Each language As Struct_Language In Me.GeneralFilterForm.LanguagesValue.Items
                If WallboardDisplay.Filter.Languages IsNot Nothing Then
                    If WallboardDisplay.Filter.Languages.Contains(language.ID) Then
                        Me.GeneralFilterForm.LanguagesValue.SetSelected(Index, True)
                    Else
                        Me.GeneralFilterForm.LanguagesValue.SetSelected(Index, False)
                    End If
                End If
                Index = Index + 1
            Next
            If Not IsNew Then Me.GeneralFilterForm.UseAllLanguagesCB.Checked = WallboardDisplay.Filter.UseAllLanguages

            ' A stored MaxValue, or a level KnowledgeLevel.IsQualified rejects against MaxValue,
            ' is shown as the "-" entry. This loop has no Exit For, so the last matching entry
            ' wins, unlike the inbound and outbound loops below, which stop at the first match.
            If WallboardDisplay.Filter.MaxLanguageQualification = Integer.MaxValue OrElse Not KnowledgeLevel.IsQualified(WallboardDisplay.Filter.MaxLanguageQualification, Integer.MaxValue) Then
                For Each item As Struct_LanguageQualification In SpecialFilterForm.MaxLanguageQualificationValue.Properties.Items
                    If item.Name = "-" Then
                        SpecialFilterForm.MaxLanguageQualificationValue.SelectedItem = item
                    End If
                Next

            Else
                For Each item As Struct_LanguageQualification In SpecialFilterForm.MaxLanguageQualificationValue.Properties.Items
                    If item.Qualification = WallboardDisplay.Filter.MaxLanguageQualification Then
                        SpecialFilterForm.MaxLanguageQualificationValue.SelectedItem = item
                    End If
                Next
            End If


            ' Only the InboundCall level decides the inbound combo, matching how Save writes one
            ' value to all six inbound types.
            If WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall) = Integer.MaxValue OrElse Not KnowledgeLevel.IsQualified(WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall), Integer.MaxValue) Then
                For Each item As Struct_SkillQualification In SpecialFilterForm.MaxInboundQualificationValue.Properties.Items
                    If item.Name = "-" Then
                        SpecialFilterForm.MaxInboundQualificationValue.SelectedItem = item
                        Exit For
                    End If

                Next
            Else
                For Each item As Struct_SkillQualification In SpecialFilterForm.MaxInboundQualificationValue.Properties.Items
                    If item.Qualification = WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall) Then
                        SpecialFilterForm.MaxInboundQualificationValue.SelectedItem = item
                        Exit For
                    End If
                Next
            End If
            If WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = Integer.MaxValue OrElse Not KnowledgeLevel.IsQualified(WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall), Integer.MaxValue) Then
                For Each item As Struct_SkillQualification In SpecialFilterForm.MaxOutboundQualificationValue.Properties.Items
                    If item.Name = "-" Then
                        SpecialFilterForm.MaxOutboundQualificationValue.SelectedItem = item
                        Exit For
                    End If
                Next
            Else
                For Each item As Struct_SkillQualification In SpecialFilterForm.MaxOutboundQualificationValue.Properties.Items
                    If item.Qualification = WallboardDisplay.Filter.MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) Then
                        SpecialFilterForm.MaxOutboundQualificationValue.SelectedItem = item
                        Exit For
                    End If
                Next
            End If

            ' Comparing to Nothing compares against TimeSpan.Zero, so a zero span or time leaves
            ' the editor's current value in place.
            If Not WallboardDisplay.Filter.TimeSpan = Nothing Then SpecialFilterForm.TimespanValue.EditTimeSpan = WallboardDisplay.Filter.TimeSpan
            ' Adding the offset reverses the shift made in Save. With +02:00, a stored 06:00 is
            ' shown again as 08:00.
            If Not WallboardDisplay.Filter.FirstDataTime = Nothing Then SpecialFilterForm.StartTimeValue.EditTimeSpan = WallboardDisplay.Filter.FirstDataTime.Add(UtcOffset)
            If Not WallboardDisplay.Filter.LastDataTime = Nothing Then SpecialFilterForm.EndTimeValue.EditTimeSpan = WallboardDisplay.Filter.LastDataTime.Add(UtcOffset)
            Me.NameValue.Text = WallboardDisplay.Name
            VariableDescriptionValue.Text = WallboardDisplay.Description
            ' The theme is selected by its string value; this raises the combo's
            ' SelectedIndexChanged handler, which applies the skin to the designer panel.
            BackgroundColorEB.SelectedItem = WallboardDisplay.Theme
            If NameValue.Text = String.Empty Then

                ' An empty stored name is replaced by "NewDisplay", which Save will then trim and
                ' store.
                NameValue.Text = "NewDisplay"
            End If
            ' Called explicitly so the title is refreshed even when assigning the text did not
            ' change it and raised no TextChanged event.
            NameValue_TextChanged(Nothing, Nothing)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the localized captions for the buttons, tabs and labels; the buttons are localized by
    ''' passing the control itself rather than a key.
    ''' </summary>
    Private Sub SetUI()
        Try
            BTNSave.Text = wellevex.Localization.Localizer.Localize(BTNSave)
            BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)

            Me.GeneralFilterTAB.Text = wellevex.Localization.Localizer.Localize("GeneralFilter")
            Me.SpecialFilterTAB.Text = wellevex.Localization.Localizer.Localize("SpecialFilter")
            Me.GeneralTAB.Text = wellevex.Localization.Localizer.Localize("General")
            Me.DesignerTAB.Text = wellevex.Localization.Localizer.Localize("Designer")
            Me.nameLBL.Text = wellevex.Localization.Localizer.Localize("Name")
            Me.DescriptionLBL.Text = wellevex.Localization.Localizer.Localize("Description")
            Me.BackgroundLBL.Text = wellevex.Localization.Localizer.Localize("SkinTheme")
            Me.CultureLBL.Text = wellevex.Localization.Localizer.Localize("Language")


        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Private Sub BackgroundColorEB_ColorChanged(sender As Object, e As EventArgs) Handles BackgroundColorEB.SelectedIndexChanged
        Try
            ' The chosen skin is written into the shared General.Theme first, then applied to both
            ' the panel and its inner layout control so the designer previews the wallboard's
            ' look.
            General.Theme = CStr(BackgroundColorEB.SelectedItem)

            WallboardLayoutPanel.LookAndFeel.SetSkinStyle(General.Theme)
            WallboardLayoutPanel.LayoutControl.LookAndFeel.SetSkinStyle(General.Theme)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the skin names registered with the default SkinManager, sorted, as the theme choices.
    ''' InvokeIfRequired runs the fill on the form's UI thread, and any exception inside it is
    ''' discarded.
    ''' </summary>
    Private Sub FillColorScheme()
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        Me.BackgroundColorEB.Properties.Items.Clear()
                        Me.BackgroundColorEB.Properties.Sorted = True
                        For Each skin As SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
                            Me.BackgroundColorEB.Properties.Items.Add(skin.SkinName)
                        Next

                    Catch
                    End Try
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The dragged item lives in the shared General.DraggedLayoutControlItem rather than in this
    ''' instance, so a drag started in the components panel can be read by the layout panel through
    ''' IDragManager.
    ''' </summary>
    Public Property DragItem As BaseLayoutItem Implements IDragManager.DragItem
        Get
            Return General.DraggedLayoutControlItem
        End Get
        Set(ByVal value As BaseLayoutItem)
            General.DraggedLayoutControlItem = value
        End Set
    End Property
    Private DraggedItem As BaseLayoutItem




End Class
