' A settings panel that edits one report auto-render configuration: time zone, time grouping type
' and count, export format, text separator, mail server, subject, body and the To, CC and BCC
' receivers. Assigning RenderingSettings pushes its values into the controls through ReadTag.
' SaveSettings copies the controls back into RenderingSettings and sets ConfigurationOK, which
' callers read afterwards. The constructor builds the grouping list before assigning the settings,
' so that ReadTag can find and select the stored grouping item.
Imports System.Net.Mail
Imports DevExpress.Skins
Imports DevExpress.XtraPrinting
Imports wellevex.Tracing
Imports wellevex.Localization
Imports wellevex.Versioning
Imports wellevex.EMail
Imports VellaTo

Public Class ReportRenderingSettings

    ''' <summary>
    ''' Every Catch block in this class logs through this instance, which is built from the
    ''' reporting facility, its switch and the executing assembly's version.
    ''' </summary>
    Public Property Trace As Trace = New Trace(TraceFacilities.ReportingTraceFacility, TraceSwitches.ReportingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
    Private HasChanges As Boolean = False
    Private IsACD As Boolean = True

    Public Property RenderingSettings As GeneralDefinitions.Struct_Report_AutoRenderConfig
        Get
            Return _RenderingSettings
        End Get
        Set(value As GeneralDefinitions.Struct_Report_AutoRenderConfig)
            _RenderingSettings = value
            ' Each assignment refills all controls from the new value, so setting the property
            ' twice discards unsaved edits made in the controls.
            Me.InvokeIfRequired(Sub()
                                    ReadTag()
                                End Sub)
        End Set
    End Property
    ''' <summary>
    ''' The default instance gives ReadTag and SaveSettings an object to work on before any
    ''' configuration is assigned.
    ''' </summary>
    Private _RenderingSettings As GeneralDefinitions.Struct_Report_AutoRenderConfig = New GeneralDefinitions.Struct_Report_AutoRenderConfig
    Dim Permission As Permissions.Permission = New Permissions.Permission
    ''' <summary>
    ''' Stays False until SaveSettings runs and finishes without a validation failure.
    ''' </summary>
    Dim _ConfigurationOK As Boolean = False


    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. SetUI must then fill the grouping
    ''' list before the settings are assigned, because that assignment runs ReadTag, which matches
    ''' against that list.
    ''' </summary>
    Sub New(ByVal Permission As Permissions.Permission, ByVal RenderingSettings As GeneralDefinitions.Struct_Report_AutoRenderConfig)

        ' Init. UI - Component

        Me.InitializeComponent()

        SetUI()

        Me.RenderingSettings = RenderingSettings

        Me.Permission = Permission

    End Sub

    Private Sub SetUI()
        Create_Group_Time_Type_List()
        Me.RenderTimeBaseLBL.Text = Localizer.Localize("GROUP_TIME_TYPE")
        Me.RenderTimeCountLBL.Text = Localizer.Localize("GROUP_TIME_COUNT")
        Me.FormatLBL.Text = Localizer.Localize("ExportFormat")
        TimeZoneLabelControl.Text = Localizer.Localize("TimeZoneForDisplay")

    End Sub

    ''' <summary>
    ''' Matches the stored time zone by Id and the grouping type by Tag. If no item matches, the
    ''' previous selection stays; for the grouping this is Day, set by Create_Group_Time_Type_List.
    ''' </summary>
    Private Sub ReadTag()
        Try
            fillTimeZone()
            Dim _Settings As GeneralDefinitions.Struct_Report_AutoRenderConfig = RenderingSettings

            ' Read Tag...
            '---------------------------------------
            For Each TZ As TimeZoneInfo In TimeZoneInfo.GetSystemTimeZones
                If TZ.Id = _Settings.TimeZoneID Then
                    TimeZoneComboBoxEdit.SelectedItem = TZ
                    Exit For
                End If
            Next
            For Each CT As timeGroupItem In RenderTimeBase.Properties.Items
                If CT.Tag = _Settings.Report_Group_Time_Type Then
                    RenderTimeBase.SelectedItem = CT
                    Exit For
                End If
            Next

            ' Set UI

            RenderTimeBaseCount.EditValue = _Settings.Report_Group_Time_Count
            ' The format list is filled here as well as in Load, because ReadTag first runs from
            ' the constructor and needs the items present before SelectedItem is assigned.
            FormatCB.Properties.Items.Clear()
            ' Like Load, this list keeps every ExportFormat value but NativeFormat and Xls.
            For Each item As ExportFormat In System.Enum.GetValues(GetType(ExportFormat))
                If Not item = ExportFormat.NativeFormat And Not item = ExportFormat.Xls Then FormatCB.Properties.Items.Add(item)
            Next
            ' The stored format is cast to ExportFormat so that it can match the enum items added
            ' above.
            FormatCB.SelectedItem = CType(_Settings.Render_Receivers_SMTPServer_ExportFormat, ExportFormat)

            SeperatorTextEdit.Text = _Settings.TextFileSeperator

            EMailConfig.SMTPServer = RenderingSettings.Render_SMTPServer
            EMailConfig.Subject = RenderingSettings.Subject
            EMailConfig.Body = RenderingSettings.Body
            Dim RenderReceivers As New List(Of EMail.SMTPReceiver)
            Dim TO_Receivers As New EMail.SMTPReceiver
            TO_Receivers.Receivers = New List(Of String)
            TO_Receivers.Type = EMail.ReceiverType.Normal

            If Not RenderingSettings.Render_Receivers = String.Empty Then
                For Each _Receiver As String In RenderingSettings.Render_Receivers.Split(CChar(","))
                    TO_Receivers.Receivers.Add(_Receiver)
                Next
            End If

            ' All three receiver groups are always added, in the order Normal, CarbonCopy,
            ' BlindCarbonCopy, even when a group has no addresses.
            RenderReceivers.Add(TO_Receivers)

            Dim CC_Receivers As New EMail.SMTPReceiver
            CC_Receivers.Receivers = New List(Of String)
            CC_Receivers.Type = EMail.ReceiverType.CarbonCopy

            If Not RenderingSettings.Render_CC_Receivers = String.Empty Then
                For Each _Receiver As String In RenderingSettings.Render_CC_Receivers.Split(CChar(","))
                    CC_Receivers.Receivers.Add(_Receiver)
                Next
            End If

            RenderReceivers.Add(CC_Receivers)

            Dim BCC_Receivers As New EMail.SMTPReceiver
            BCC_Receivers.Receivers = New List(Of String)
            BCC_Receivers.Type = EMail.ReceiverType.BlindCarbonCopy

            If Not RenderingSettings.Render_BCC_Receivers = String.Empty Then
                For Each _Receiver As String In RenderingSettings.Render_BCC_Receivers.Split(CChar(","))
                    BCC_Receivers.Receivers.Add(_Receiver)
                Next
            End If

            RenderReceivers.Add(BCC_Receivers)

            EMailConfig.SMTPReceivers = RenderReceivers
            EMailConfig.SmtpSenderMailboxAddress = _Settings.Render_SMTPServer.SenderEmail.GetFirstMailboxAddress
        Catch _Exp As Exception
            ' A failure partway through leaves the controls filled only up to the failing step.
            Trace.Error(_Exp)
        End Try

    End Sub

    ''' <summary>
    ''' The items are TimeZoneInfo objects, which lets ReadTag select one directly and SaveSettings
    ''' cast SelectedItem back to read its Id.
    ''' </summary>
    Private Sub fillTimeZone()
        Try
            TimeZoneComboBoxEdit.Properties.Items.Clear()

            TimeZoneComboBoxEdit.Properties.Items.AddRange(System.TimeZoneInfo.GetSystemTimeZones)
        Catch Exp As Exception
            Trace.Error(Exp)
        End Try
    End Sub

    Public ReadOnly Property ConfigurationOK As Boolean
        Get
            Return _ConfigurationOK
        End Get
    End Property


    Sub SaveSettings()
        Dim HasError As Boolean = False

        Try
            ' Starts as True and is cleared only by a non-positive count or by an exception.
            _ConfigurationOK = True

            RenderTimeBaseCount.ErrorText = ""

            With RenderingSettings
                ' If no time zone is selected, reading Id on Nothing throws. The Catch then sets
                ' ConfigurationOK to False, and the later fields are not written.
                .TimeZoneID = CType(TimeZoneComboBoxEdit.SelectedItem, System.TimeZoneInfo).Id
                .TextFileSeperator = SeperatorTextEdit.Text


                .Report_Group_Time_Type = CType(RenderTimeBase.SelectedItem, VellaTo.timeGroupItem).Tag
                ' Non-numeric text makes CInt throw, which is handled in the same way as a missing
                ' time zone.
                .Report_Group_Time_Count = CInt(RenderTimeBaseCount.Text)

                ' HasError is never set to True, so this And always yields False. For example, a
                ' count of 0 shows the error text and makes ConfigurationOK False.
                If Not .Report_Group_Time_Count > 0 Then RenderTimeBaseCount.ErrorText = Localizer.Localize("ValueMissing") : _ConfigurationOK = _ConfigurationOK And HasError

                'Set receivers
                For Each _Receivers As EMail.SMTPReceiver In EMailConfig.SMTPReceivers
                    Select Case _Receivers.Type
                        Case EMail.ReceiverType.Normal
                            .Render_Receivers = _Receivers.ReceiverList

                        Case EMail.ReceiverType.CarbonCopy
                            .Render_CC_Receivers = _Receivers.ReceiverList

                        Case EMail.ReceiverType.BlindCarbonCopy
                            .Render_BCC_Receivers = _Receivers.ReceiverList
                    End Select
                Next


                .Subject = EMailConfig.Subject
                .Body = EMailConfig.Body

                .Render_SMTPServer = EMailConfig.SMTPServer

                ' HTML is used when no format is selected.
                If FormatCB.SelectedItem Is Nothing Then
                    .Render_Receivers_SMTPServer_ExportFormat = ExportFormat.HTML
                Else
                    .Render_Receivers_SMTPServer_ExportFormat = FormatCB.SelectedItem
                End If

            End With
        Catch ex As Exception
            _ConfigurationOK = False
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Applies the same filter as ReadTag, leaving out NativeFormat and Xls.
    ''' </summary>
    Private Sub ReportRenderingSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            FormatCB.Properties.Items.Clear()

            For Each item As ExportFormat In System.Enum.GetValues(GetType(ExportFormat))
                If Not item = ExportFormat.NativeFormat And Not item = ExportFormat.Xls Then FormatCB.Properties.Items.Add(item)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds seven items in a fixed order from Minute to Year. The Tag strings are the values stored
    ''' in Report_Group_Time_Type, and only the Text is localized. Day is selected as the default.
    ''' </summary>
    Sub Create_Group_Time_Type_List()
        Try
            RenderTimeBase.Properties.Items.Clear()

            Dim Minute As New timeGroupItem
            Minute.Text = Localizer.Localize("FilterMinutes")
            Minute.Tag = "Minute"
            RenderTimeBase.Properties.Items.Add(Minute)

            Dim Hour As New timeGroupItem
            Hour.Text = Localizer.Localize("FilterHours")
            Hour.Tag = "Hour"
            RenderTimeBase.Properties.Items.Add(Hour)

            Dim Day As New timeGroupItem
            Day.Text = Localizer.Localize("FilterDays")
            Day.Tag = "Day"
            RenderTimeBase.Properties.Items.Add(Day)

            Dim Week As New timeGroupItem
            Week.Text = Localizer.Localize("FilterWeeks")
            Week.Tag = "Week"
            RenderTimeBase.Properties.Items.Add(Week)

            Dim Month As New timeGroupItem
            Month.Text = Localizer.Localize("FilterMonth")
            Month.Tag = "Month"
            RenderTimeBase.Properties.Items.Add(Month)

            Dim Quarter As New timeGroupItem
            Quarter.Text = Localizer.Localize("FilterQuarter")
            Quarter.Tag = "Quarter"
            RenderTimeBase.Properties.Items.Add(Quarter)

            Dim Year As New timeGroupItem
            Year.Text = Localizer.Localize("FilterYears")
            Year.Tag = "Year"
            RenderTimeBase.Properties.Items.Add(Year)

            RenderTimeBase.SelectedItem = Day

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Colours the edit red when any comma-separated part fails CheckEmailAddress, and otherwise
    ''' uses the skin's Text colour. Empty text splits into one empty part, which fails, so an empty
    ''' field also turns red.
    ''' </summary>
    Private Sub Receivers_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try


            Dim _senderITEM As DevExpress.XtraEditors.TextEdit = CType(sender, DevExpress.XtraEditors.TextEdit)
            Dim ErrorOnAddress As Boolean = False

            For Each _item As String In _senderITEM.Text.Split(CChar(","))
                If Not CheckEmailAddress(_item) Then ErrorOnAddress = True : Exit For
            Next

            If ErrorOnAddress Then
                _senderITEM.ForeColor = System.Drawing.Color.Red
            Else
                _senderITEM.ForeColor = CommonSkins.GetSkin(LookAndFeel).Colors("Text")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    'checking is the email address correct
    Private Function CheckEmailAddress(ByVal EMail As String) As Boolean
        Try
            If Not EMail = String.Empty Then
                Dim _Val As New MailAddress(EMail)
                If Not _Val.Address = String.Empty Then
                    Dim _First As String() = _Val.Address.Split(CChar("@"c))
                    If _First(0).Length > 0 Then
                        If _First(1).Length > 3 And _First(1).Contains(".") Then
                            Dim SEcond As String() = _First(1).Split(CChar("."c))
                            If SEcond(0).Length > 0 And SEcond(1).Length > 0 Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Private Sub FormatCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FormatCB.SelectedIndexChanged
        Try
            ' The separator field and its label are shown only for Csv and Text, the two
            ' text-based formats that use TextFileSeperator.
            If CInt(FormatCB.SelectedItem) = ExportFormat.Csv Or CInt(FormatCB.SelectedItem) = ExportFormat.Text Then
                SeperatorTextEdit.Visible = True
                SeperatorLabelControl.Visible = True

            Else
                SeperatorTextEdit.Visible = False
                SeperatorLabelControl.Visible = False

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
