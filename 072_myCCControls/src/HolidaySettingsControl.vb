' Edits holiday calendar settings in three grids: per-skill boilerplate choices for each usable
' channel type, per-skill-and-language audio file names, and one holiday name per language. The
' constructor builds the table schemas first, then assigning HolidaySettings fills rows from the
' stored settings and the API's skills, languages and boilerplates. SaveSettings reads the tables
' back through Get_Entries into a new settings object and replaces the stored one. Column names
' are shared by the schema, fill and read code, so a renamed column must change in all three
' places.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports DevExpress.XtraEditors.Repository
Imports wellevex.Client
Imports wellevex.Localization.Localizer


Public Class HolidaySettingsControl
    ''' <summary>
    ''' Holds the settings last assigned or saved; grid edits reach it only when SaveSettings copies
    ''' them back.
    ''' </summary>
    Private _HolidaySettings As Struct_HolidayCalendarSettings

    Public Property HolidaySettings As Struct_HolidayCalendarSettings
        Get
            Return _HolidaySettings
        End Get
        Set(ByVal value As Struct_HolidayCalendarSettings)
            ' Stored before the rows are filled, so the getter returns the assigned object even if
            ' filling fails part way.
            _HolidaySettings = value

            Try
                ' One text row per API skill, whether or not the settings contain that skill;
                ' skills without settings get empty channel cells.
                For Each Skill As Struct_Skill In API.Skills
                    Dim textRow = TextTemplateTable.NewRow
                    textRow("Skill") = Skill
                    Dim skillSettings As Struct_BaseHolidayCalendarSettings = Nothing
                    If _HolidaySettings IsNot Nothing AndAlso _HolidaySettings.Data IsNot Nothing AndAlso _HolidaySettings.Data.ContainsKey(Skill) Then
                        skillSettings = _HolidaySettings.Data(Skill)
                    End If

                    For Each visCType As ChannelType In [Enum].GetValues(GetType(ChannelType))
                        ' DoNotUse and Undefined are skipped here, in CreateGrid and in
                        ' Get_Entries alike, so each row fills exactly the channel columns the
                        ' schema created.
                        If visCType = ChannelType.DoNotUse OrElse visCType = ChannelType.Undefined Then Continue For


                        ' ReSharper disable once AccessToModifiedClosure
                        If skillSettings IsNot Nothing AndAlso skillSettings.BoilerPlate IsNot Nothing AndAlso skillSettings.BoilerPlate.ContainsKey(visCType) Then
                            ' Settings keep only a boilerplate ID per channel; the matching object
                            ' is looked up among the API's boilerplates so the combo box can show
                            ' it, and an ID with no match gives Nothing, leaving the cell empty.
                            textRow(visCType.ToString) = (From BP In API.BoilerPlates.Values Where BP.ID = skillSettings.BoilerPlate(visCType)).FirstOrDefault
                        Else
                            textRow(visCType.ToString) = Nothing
                        End If
                    Next

                    TextTemplateTable.Rows.Add(textRow)
                Next


                ' Read Language Sepecific properties
                ' This will read only existing entries - every key in Audio Filenames alsp existst in Holidayname
                For Each lang As Struct_Language In API.Languages
                    ' Read AudiFileNames
                    For Each skill As Struct_Skill In API.Skills
                        ' One audio row per language and skill, so 2 languages and 3 skills give 6
                        ' rows; a missing file name becomes an empty string rather than an empty
                        ' cell.
                        Dim audioRow = AudioTemplatesTable.NewRow
                        audioRow("Skill") = skill
                        audioRow("Language") = lang
                        If _HolidaySettings IsNot Nothing AndAlso _HolidaySettings.Data IsNot Nothing AndAlso _HolidaySettings.Data.ContainsKey(skill) AndAlso
                            _HolidaySettings.Data(skill).AudioFileNames IsNot Nothing AndAlso _HolidaySettings.Data(skill).AudioFileNames.ContainsKey(lang) Then
                            audioRow("Filename") = _HolidaySettings.Data(skill).AudioFileNames(lang)
                        Else
                            audioRow("Filename") = String.Empty
                        End If
                        AudioTemplatesTable.Rows.Add(audioRow)
                    Next

                    ' Read Holidayname 
                    Dim nameRow = NameTable.NewRow
                    nameRow("Language") = lang
                    Try
                        ' The name comes from the first skill's entry only, because Get_Entries
                        ' writes the same name into every skill; with no data the name is blank.
                        If _HolidaySettings.Data IsNot Nothing AndAlso _HolidaySettings.Data.Count > 0 Then
                            nameRow("HolidayName") = _HolidaySettings.Data.First.Value.HolidayName(lang)
                        Else
                            nameRow("HolidayName") = String.Empty
                        End If
                    Catch ex As Exception
                        ' Any failure reading the name, such as a language with no stored entry,
                        ' blanks that language's name instead of stopping the remaining rows.
                        nameRow("HolidayName") = String.Empty
                    End Try
                    NameTable.Rows.Add(nameRow)
                Next
            Catch ex As Exception
                ' An error here stops filling the remaining rows, but the assigned settings stay
                ' stored.
                ControlsTrace.Trace.Error(ex)
            End Try

        End Set
    End Property

    Public Sub SaveSettings()
        ' If reading the tables fails, Get_Entries returns Nothing, and that becomes the stored
        ' settings.
        _HolidaySettings = Get_Entries()
    End Sub
    Private AudioTemplatesTable As New DataTable
    Private TextTemplateTable As New DataTable
    Private NameTable As New DataTable
    Private API As ClientAPI


    ''' <summary>
    ''' The API must be assigned before the grids are built, since the selectors and the setter read
    ''' its skills, languages and boilerplates; the schemas must also exist before the setter adds
    ''' rows.
    ''' </summary>
    Public Sub New(ByVal api As ClientAPI, ByVal HolidaySettings As Struct_HolidayCalendarSettings)

        ' This call is required by the designer.
        Me.API = api
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CreateGrid()
        CreateAudioGrid()
        CreateNameGrid()

        Me.HolidaySettings = HolidaySettings
    End Sub

    Private Sub CreateNameGrid()
        ' Clear removes rows only; adding the columns works because this runs once, from the
        ' constructor.
        NameTable.Clear()
        With NameTable
            .Columns.Add("Language", GetType(Struct_Language))
            .Columns("Language").Caption = wellevex.Localization.Localizer.Localize("Language")

            .Columns.Add("HolidayName", GetType(String))
            .Columns("HolidayName").Caption = wellevex.Localization.Localizer.Localize("Holiday")
        End With

        NameGrid.DataSource = NameTable
    End Sub

    Private Sub CreateAudioGrid()
        AudioTemplatesTable.Clear()
        With AudioTemplatesTable
            .Columns.Add("Skill", GetType(Struct_Skill))
            .Columns("Skill").Caption = wellevex.Localization.Localizer.Localize("Skill")
            .Columns.Add("Language", GetType(Struct_Language))
            .Columns("Language").Caption = wellevex.Localization.Localizer.Localize("Language")

            .Columns.Add("Filename", GetType(String))
        End With

        AudioTemplatesGrid.DataSource = AudioTemplatesTable
    End Sub

    ''' <summary>
    ''' Each channel column gets its own combo box holding the API's boilerplates as they are when
    ''' the grid is built; boilerplates added later are not offered.
    ''' </summary>
    Private Function CreatBoilerPlateSelector() As RepositoryItemComboBox

        Dim selector = New RepositoryItemComboBox
        selector.Items.AddRange(API.BoilerPlates)
        Return selector


    End Function

    Private Sub CreateGrid()
        TextTemplateTable.Clear()
        With TextTemplateTable
            .Columns.Add("Skill", GetType(Struct_Skill))
            .Columns("Skill").Caption = wellevex.Localization.Localizer.Localize("Skill")
            For Each _visCType As ChannelType In [Enum].GetValues(GetType(ChannelType))
                If _visCType = ChannelType.DoNotUse OrElse _visCType = ChannelType.Undefined Then Continue For
                .Columns.Add(_visCType.ToString, GetType(Struct_BoilerPlate))
                .Columns(_visCType.ToString).Caption = wellevex.Localization.Localizer.Localize(_visCType)
            Next
        End With

        TextTemplatesGrid.DataSource = TextTemplateTable
        ' The Skill column is locked so each row stays tied to its skill; only the channel cells
        ' can be edited.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In TextTemplateView.Columns
            If col.FieldName <> "Skill" Then
                col.ColumnEdit = CreatBoilerPlateSelector()
            Else
                col.OptionsColumn.ReadOnly = True
                col.OptionsColumn.AllowEdit = False

                col.OptionsColumn.AllowMove = False
                col.OptionsColumn.AllowShowHide = False
            End If
        Next

    End Sub


    Private Function Get_Entries() As Struct_HolidayCalendarSettings
        Try

            ' Built from scratch, so anything in the stored settings that the grids do not show is
            ' not carried into the result.
            Dim settings As New Struct_HolidayCalendarSettings

            ' Read object definition (Template IDs)
            For Each row As DataRow In TextTemplateTable.Rows
                Dim skill = CType(row("Skill"), Struct_Skill)
                Dim baseSettings As New Struct_BaseHolidayCalendarSettings
                For Each visCType As ChannelType In [Enum].GetValues(GetType(ChannelType))
                    If visCType = ChannelType.DoNotUse OrElse visCType = ChannelType.Undefined Then Continue For
                    ' Empty channel cells are left out of BoilerPlate rather than stored without
                    ' an ID.
                    If Not IsDBNull(row(visCType.ToString)) Then
                        baseSettings.BoilerPlate.Add(visCType, CType(row(visCType.ToString), Struct_BoilerPlate).ID)
                    End If
                Next
                ' Each text row's skill becomes a key; because the setter creates one text row per
                ' API skill, the entries exist before audio names and holiday names are merged in.
                settings.Data.Add(skill, baseSettings)

            Next

            ' Read Audio Templates (Add AudiFiles if nesessary)
            For Each row As DataRow In AudioTemplatesTable.Rows
                Dim Skill = CType(row("Skill"), Struct_Skill)
                Dim Language = CType(row("Language"), Struct_Language)
                Dim FileName = CStr(row("Filename"))
                ' Audio file names are merged into the entry that was created from the text rows.
                If settings.Data.ContainsKey(Skill) Then
                    settings.Data(Skill).AudioFileNames(Language) = FileName
                Else
                    With New Struct_BaseHolidayCalendarSettings
                        .AudioFileNames(Language) = FileName
                    End With
                End If

            Next

            ' Read Namings (Add Holiday if nesessary)
            For Each row As DataRow In NameTable.Rows
                Dim Language = CType(row("Language"), Struct_Language)
                Dim HolidayName = CStr(row("HolidayName"))
                ' The single name per language is copied into every skill's entry, which matches
                ' the setter reading it back from the first entry.
                For Each Skill As Struct_Skill In API.Skills
                    If settings.Data.ContainsKey(Skill) Then
                        settings.Data(Skill).HolidayName(Language) = HolidayName
                    Else
                        With New Struct_BaseHolidayCalendarSettings
                            .HolidayName(Language) = HolidayName
                        End With
                    End If
                Next

            Next


            Return settings

        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try

        ' Failures are traced and returned as Nothing instead of being thrown to the caller.
        Return Nothing
    End Function
End Class
