' Hosts an editor for a report auto-render configuration: the time grouping unit and count, the
' export format, the SMTP server, the subject, the body, and the To, CC and BCC recipient lists.
' Assigning RenderingSettings fills the controls through ReadTag. SaveSettings copies the controls
' back into the same configuration and sets ConfigurationOK. The constructor builds the time-unit
' list before it assigns the settings, so ReadTag has items to match against. The form's Load
' event later rebuilds the export-format list, leaving out NoFormat.
Imports VellaTo
Imports VellaTo.EMail
Imports MimeKit

Public Class CrystalReportRenderingSettings

    ''' <summary>
    ''' Every Catch block in the class logs its exception through this trace object instead of
    ''' rethrowing, so failures never reach the caller.
    ''' </summary>
    Public Property Trace As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ReportingTraceFacility, wellevex.Tracing.TraceSwitches.ReportingTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))
    Dim HasChanges As Boolean = False
    Dim IsACD As Boolean = True
    Dim _RenderingSettings As GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig = New GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig
    Dim Permission As Permissions.Permission = New Permissions.Permission
    Dim _ConfigurationOK As Boolean = False

    Public Sub New(Permission As Permissions.Permission, RenderingSettings As GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig)
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetUI()
        ' This must come after SetUI: ReadTag selects among the time-unit items that SetUI
        ' creates, and with an empty list the match loop would find nothing.
        Me.RenderingSettings = RenderingSettings
        ' ReadTag does not read Permission, so assigning it after the settings has no effect on
        ' how the controls are filled.
        Me.Permission = Permission
    End Sub

    ''' <summary>
    ''' Sets up the grouping items and the localized label texts; it does not touch the settings
    ''' values.
    ''' </summary>
    Private Sub SetUI()

        Create_Group_Time_Type_List()
        RenderTimeBaseLBL.Text = wellevex.Localization.Localizer.Localize("GROUP_TIME_TYPE")
        RenderTimeCountLBL.Text = wellevex.Localization.Localizer.Localize("GROUP_TIME_COUNT")
        FormatLBL.Text = wellevex.Localization.Localizer.Localize("ExportFormat")
    End Sub

    Public Property RenderingSettings As GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig
        Get
            Return _RenderingSettings
        End Get
        Set(value As GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig)
            ' Every assignment refreshes the controls from the new value, so replacing the
            ' settings discards unsaved edits.
            _RenderingSettings = value
            ReadTag()
        End Set
    End Property
    ''' <summary>
    ''' Copies every setting into its control, builds the e-mail configuration from the flat SMTP
    ''' and recipient fields, and logs instead of throwing if any step fails.
    ''' </summary>
    Private Sub ReadTag()
        Try
            With RenderingSettings
                Dim _GroupItem As timeGroupItem
                For Each _GroupItem In RenderTimeBase.Properties.Items
                    ' A stored type that matches no Tag leaves the previous selection, which after
                    ' construction is the Day item.
                    If _GroupItem.Tag = .CrystalReport_Group_Time_Type Then
                        RenderTimeBase.SelectedItem = _GroupItem
                        Exit For
                    End If
                Next
                RenderTimeBaseCount.EditValue = .CrystalReport_Group_Time_Count

                FormatCB.Properties.Items.Clear()
                ' All export formats are listed here, including NoFormat, so the stored value can
                ' be selected. The Load handler rebuilds the list without NoFormat.
                FormatCB.Properties.Items.AddRange([Enum].GetValues(GetType(CrystalDecisions.Shared.ExportFormatType)))
                FormatCB.SelectedItem = CType(.Render_Receivers_SMTPServer_ExportFormat, CrystalDecisions.Shared.ExportFormatType)

                Dim Server As New SMTPServerSettings
                With Server
                    .Password = RenderingSettings.Render_Receivers_SMTPServer_Password
                    .Port = RenderingSettings.Render_Receivers_SMTPServer_Port
                    .Host = RenderingSettings.Render_Receivers_SMTPServer
                    .User = RenderingSettings.Render_Receivers_SMTPServer_Username
                    .EnableSSL = RenderingSettings.Render_Receivers_SMTPServer_EneableSSL
                    .UseSpecificSettings = True
                End With

                EMailConfig.SMTPServer = Server
                EMailConfig.Subject = RenderingSettings.Subject
                EMailConfig.Body = RenderingSettings.Body

                ' One receiver group is built per type (To, CC, BCC), even when the stored list is
                ' empty, so SaveSettings always finds an entry for each type.
                Dim l_SMTPReceivers As New List(Of SMTPReceiver)

                ' These If True blocks only limit the scope of each OneSMTPReceiver and Receivers
                ' variable so the names can be reused.
                If True Then
                    Dim OneSMTPReceiver As New SMTPReceiver
                    OneSMTPReceiver.Receivers = New List(Of String)
                    OneSMTPReceiver.Type = ReceiverType.Normal
                    If RenderingSettings.Render_Receivers <> String.Empty Then
                        ' The split keeps each entry as written, with no trimming. For example,
                        ' "a, b" yields "a" and " b", and a doubled comma yields an empty entry.
                        Dim Receivers As String() = RenderingSettings.Render_Receivers.Split(",")
                        For Each Receiver As String In Receivers
                            OneSMTPReceiver.Receivers.Add(Receiver)
                        Next
                    End If
                    l_SMTPReceivers.Add(OneSMTPReceiver)
                End If

                If True Then
                    Dim OneSMTPReceiver As New SMTPReceiver
                    OneSMTPReceiver.Receivers = New List(Of String)
                    OneSMTPReceiver.Type = ReceiverType.CarbonCopy
                    If RenderingSettings.Render_CC_Receivers <> String.Empty Then
                        Dim Receivers As String() = RenderingSettings.Render_CC_Receivers.Split(",")
                        For Each Receiver As String In Receivers
                            OneSMTPReceiver.Receivers.Add(Receiver)
                        Next
                    End If
                    l_SMTPReceivers.Add(OneSMTPReceiver)
                End If

                If True Then
                    Dim OneSMTPReceiver As New SMTPReceiver
                    OneSMTPReceiver.Receivers = New List(Of String)
                    OneSMTPReceiver.Type = ReceiverType.BlindCarbonCopy
                    If RenderingSettings.Render_BCC_Receivers <> String.Empty Then
                        Dim Receivers As String() = RenderingSettings.Render_BCC_Receivers.Split(",")
                        For Each Receiver As String In Receivers
                            OneSMTPReceiver.Receivers.Add(Receiver)
                        Next
                    End If
                    l_SMTPReceivers.Add(OneSMTPReceiver)
                End If

                EMailConfig.SMTPReceivers = l_SMTPReceivers

                ' The stored sender string becomes a mailbox address here. SaveSettings turns it
                ' back into text, or into an empty string when no address is set.
                EMailConfig.SmtpSenderMailboxAddress = wellevex.EMail.MimeExtensions.GetFirstMailboxAddress(.Render_Receivers_SMTPServer_SendFrom)

            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public ReadOnly Property ConfigurationOK As Boolean
        Get
            Return _ConfigurationOK
        End Get
    End Property
    ''' <summary>
    ''' Writes the control values back into the settings. ConfigurationOK ends False if the count is
    ''' not positive or if any step throws.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            ' The flag is reset on every save and cleared by the count check below or by a failed
            ' save. Callers read ConfigurationOK after calling SaveSettings.
            _ConfigurationOK = True
            RenderTimeBaseCount.ErrorText = ""
            With RenderingSettings
                ' If no time unit is selected, the cast yields Nothing and reading Tag throws, so
                ' the Catch clears ConfigurationOK.
                .CrystalReport_Group_Time_Type = CType(RenderTimeBase.SelectedItem, timeGroupItem).Tag
                ' The text is converted implicitly. Text that cannot become a number, including an
                ' empty field, throws and lands in the Catch.
                .CrystalReport_Group_Time_Count = RenderTimeBaseCount.Text
                If .CrystalReport_Group_Time_Count <= 0 Then
                    RenderTimeBaseCount.ErrorText = wellevex.Localization.Localizer.Localize("ValueMissing")
                    ' And-ing with False always leaves the flag False. The error text on the count
                    ' editor shows the user which field failed.
                    _ConfigurationOK = _ConfigurationOK And False
                End If

                ' Each receiver type writes its own field. If several groups share a type, the
                ' last one in the list wins.
                For Each _SMTPReceiver In EMailConfig.SMTPReceivers
                    Select Case _SMTPReceiver.Type
                        Case ReceiverType.Normal
                            .Render_Receivers = _SMTPReceiver.ReceiverList
                        Case ReceiverType.CarbonCopy
                            .Render_CC_Receivers = _SMTPReceiver.ReceiverList
                        Case ReceiverType.BlindCarbonCopy
                            .Render_BCC_Receivers = _SMTPReceiver.ReceiverList
                    End Select
                Next
                .Subject = EMailConfig.Subject
                .Body = EMailConfig.Body
                .Render_Receivers_SMTPServer = EMailConfig.SMTPServer.Host
                .Render_Receivers_SMTPServer_Password = EMailConfig.SMTPServer.Password
                .Render_Receivers_SMTPServer_Username = EMailConfig.SMTPServer.User
                .Render_Receivers_SMTPServer_SendFrom = If(EMailConfig.SmtpSenderMailboxAddress?.ToString, String.Empty)
                .Render_Receivers_SMTPServer_Port = EMailConfig.SMTPServer.Port
                .Render_Receivers_SMTPServer_EneableSSL = EMailConfig.SMTPServer.EnableSSL
                ' With no format selected, PDF is stored as the default export format.
                If FormatCB.SelectedItem Is Nothing Then
                    .Render_Receivers_SMTPServer_ExportFormat = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                Else
                    .Render_Receivers_SMTPServer_ExportFormat = CType(FormatCB.SelectedItem, CrystalDecisions.Shared.ExportFormatType)
                End If

            End With
        Catch ex As Exception
            _ConfigurationOK = False
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Load runs after the constructor, so this replaces the format list that ReadTag built. It
    ''' leaves out NoFormat and does not select an item.
    ''' </summary>
    Private Sub CrystalReportRenderingSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormatCB.Properties.Items.Clear()
            For Each Format As CrystalDecisions.Shared.ExportFormatType In [Enum].GetValues(GetType(CrystalDecisions.Shared.ExportFormatType))
                If Format <> CrystalDecisions.Shared.ExportFormatType.NoFormat Then
                    FormatCB.Properties.Items.Add(Format)
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each Tag string is the value that ReadTag compares with CrystalReport_Group_Time_Type and
    ''' that SaveSettings writes back. The Text is only the localized caption.
    ''' </summary>
    Sub Create_Group_Time_Type_List()
        Try
            RenderTimeBase.Properties.Items.Clear()

            Dim newtimeGroupItem_Minute As New timeGroupItem
            newtimeGroupItem_Minute.Text = wellevex.Localization.Localizer.Localize("FilterMinutes")
            newtimeGroupItem_Minute.Tag = "Minute"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Minute)

            Dim newtimeGroupItem_Hour As New timeGroupItem
            newtimeGroupItem_Hour.Text = wellevex.Localization.Localizer.Localize("FilterHours")
            newtimeGroupItem_Hour.Tag = "Hour"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Hour)

            Dim newtimeGroupItem_Day As New timeGroupItem
            newtimeGroupItem_Day.Text = wellevex.Localization.Localizer.Localize("FilterDays")
            newtimeGroupItem_Day.Tag = "Day"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Day)

            Dim newtimeGroupItem_Week As New timeGroupItem
            newtimeGroupItem_Week.Text = wellevex.Localization.Localizer.Localize("FilterWeeks")
            newtimeGroupItem_Week.Tag = "Week"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Week)

            Dim newtimeGroupItem_Month As New timeGroupItem
            newtimeGroupItem_Month.Text = wellevex.Localization.Localizer.Localize("FilterMonth")
            newtimeGroupItem_Month.Tag = "Month"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Month)

            Dim newtimeGroupItem_Quarter As New timeGroupItem
            newtimeGroupItem_Quarter.Text = wellevex.Localization.Localizer.Localize("FilterQuarter")
            newtimeGroupItem_Quarter.Tag = "Quarter"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Quarter)

            Dim newtimeGroupItem_Year As New timeGroupItem
            newtimeGroupItem_Year.Text = wellevex.Localization.Localizer.Localize("FilterYears")
            newtimeGroupItem_Year.Tag = "Year"
            RenderTimeBase.Properties.Items.Add(newtimeGroupItem_Year)

            ' Day is the default selection and stays selected when the stored type matches no Tag.
            RenderTimeBase.SelectedItem = newtimeGroupItem_Day
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colors the sending text box red as soon as any comma-separated entry fails
    ''' CheckEmailAddress. An empty box or a trailing comma yields an empty entry, which also shows
    ''' red.
    ''' </summary>
    Private Sub Receivers_TextChanged(sender As Object, e As EventArgs)
        Try
            Dim txt As DevExpress.XtraEditors.TextEdit = DirectCast(sender, DevExpress.XtraEditors.TextEdit)
            Dim OneInvalid As Boolean = False
            Dim Receivers As String() = txt.Text.Split(",")
            For Each Receiver As String In Receivers
                If CheckEmailAddress(Receiver) = False Then
                    OneInvalid = True
                    Exit For
                End If
            Next
            If OneInvalid Then
                txt.ForeColor = Color.Red
            Else
                ' Valid text goes back to the current skin's "Text" color rather than a fixed
                ' color.
                txt.ForeColor = DevExpress.Skins.CommonSkins.GetSkin(MyBase.LookAndFeel).Colors("Text")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the address parses and has a non-empty local part and a domain longer
    ''' than three characters that contains a dot. For example, a domain "ab.cd" passes, while "b.c"
    ''' fails on length.
    ''' </summary>
    Private Function CheckEmailAddress(ByVal EMail As String) As Boolean
        Try
            If EMail <> String.Empty Then
                ' MailAddress throws a FormatException on input it cannot parse. The Catch logs it
                ' and the function falls through to the final Return False.
                Dim emailAddress As New System.Net.Mail.MailAddress(EMail)
                If emailAddress.Address <> String.Empty Then
                    Dim Parts As String() = emailAddress.Address.Split("@")
                    If Parts(0).Length > 0 Then
                        ' The Contains check ensures that the split below yields at least two
                        ' segments. Only the first two are tested, so "ab.cd.ef" also passes.
                        If Parts(1).Length > 3 And Parts(1).Contains(".") Then
                            Dim Parts2 = Parts(1).Split(".")
                            If Parts2(0).Length > 0 And Parts2(1).Length > 0 Then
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
        ' An empty input skips every branch and reaches this line, so it is treated as invalid.
        Return False
    End Function
End Class
