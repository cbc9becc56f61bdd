' Runs the server settings form. The constructor builds the controls, and InitForm prepares the
' PBX cluster grid, the regex option checkboxes, the mail and fax settings, the SNMP version list
' and the skin list. Cluster rows live in ClusterTable, which is bound to PBXClusterServerGrid.
' Its RowChanged handler stamps added rows with an Offset once ClusterTableUpdateAllowed is True,
' and SetStateForRow fills a row's DTMF choices and connection state. Edit handlers set
' _hasChanges, and the administrator's PBXLogin permission decides whether the connect-check
' button is enabled. Most methods catch their own exceptions and pass them to AdminTrace.Error.
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports wellevex.Agent
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base
Imports PBXLinks

Partial Public Class ServerDataForm
    Inherits XtraForm

#Region "Declarations"

    ''' <summary>
    ''' Set only by BTNCancel_Click, together with clearing _hasChanges, just before the form
    ''' closes.
    ''' </summary>
    Dim CancelClicked As Boolean = False

    ''' <summary>
    ''' Starts True so that selection changes raised while _FillColorScheme fills ColorSchemeCB are
    ''' ignored by ColorSchemeCB_SelectedIndexChanged; _FillColorScheme sets it to False after
    ''' selecting the current Theme.
    ''' </summary>
    Dim FillingColorScheme As Boolean = True

    ''' <summary>
    ''' Declared WithEvents so ClusterTable_RowAdded receives its RowChanged events; its columns are
    ''' added in InitForm before the grid is bound.
    ''' </summary>
    Private WithEvents ClusterTable As New DataTable
    ''' <summary>
    ''' Gate for ClusterTable_RowAdded: stays False until InitForm has bound and configured the
    ''' grid, so rows changed before then get no Offset.
    ''' </summary>
    Private ClusterTableUpdateAllowed As Boolean = False
    Private ViewUpdated As Boolean = False

    Private ShowCount As Integer = 0

    Private WithEvents ScriptCompiler As ScriptCompiler = New ScriptCompiler

#End Region

    Public Sub New()

        ' The settings controls exist only after InitializeComponent, so their flags are set right
        ' after it; ServerInfo_Shown sets the same flags again. An exception here is logged, and
        ' the constructor still returns.
        Try
            InitializeComponent()
            EMailSettings.isMainSetting = True
            FaxSettings.isMainSetting = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#Region "GUI Stuff"


    Private Sub InitForm()

        ' The columns must be added before the DataSource is set, because the ClusterView.Columns
        ' lookups by name below expect the bound columns to be there.
        Try
            SetUI()
            FillColorScheme()

            With ClusterTable.Columns
                .Add("Offset", GetType(Long))
                .Add("PBXServer", GetType(String))
                .Add("PBXStandby", GetType(String))
                .Add("PBXUserName", GetType(String))
                .Add("PBXPassword", GetType(String))
                .Add("PBXType", GetType(GeneralEnums.PbxType))
                .Add("UseForDialer", GetType(Boolean))
                .Add("DTMFMode", GetType(GeneralEnums.DTMFMode))
                .Add("ConnectionState", GetType(Boolean))
            End With

            PBXClusterServerGrid.DataSource = ClusterTable
            ' Offset is hidden and read-only because it is an internal key filled by
            ' ClusterTable_RowAdded, not a value the user types.
            ClusterView.Columns("Offset").Caption = Localizer.Localize("Offset")
            ClusterView.Columns("Offset").Visible = False
            ClusterView.Columns("PBXServer").Caption = Localizer.Localize("PBXServer")
            ClusterView.Columns("PBXStandby").Caption = Localizer.Localize("PBXStandby")
            ClusterView.Columns("PBXUserName").Caption = Localizer.Localize("PBXUsername")
            ClusterView.Columns("PBXPassword").Caption = Localizer.Localize("PBXPassword")
            ClusterView.Columns("PBXType").Caption = Localizer.Localize("PBXType")
            ClusterView.Columns("UseForDialer").Caption = Localizer.Localize("UseForDialer")
            ClusterView.Columns("DTMFMode").Caption = Localizer.Localize("DTMFMethod")
            ClusterView.Columns("ConnectionState").Caption = Localizer.Localize("PBXLinkState")

            ' The PBX type list holds every PbxType except Undefined, in sorted order.
            ' HideTextEditor lets the user only pick from the list, not type free text.
            PbxTypeEdit.Sorted = True
            PbxTypeEdit.TextEditStyle = TextEditStyles.HideTextEditor
            For Each PBXtype As GeneralEnums.PbxType In [Enum].GetValues(GetType(GeneralEnums.PbxType))
                If PBXtype = GeneralEnums.PbxType.Undefined Then Continue For
                PbxTypeEdit.Items.Add(PBXtype)
            Next

            ' DTMFEdit starts empty here; SetStateForRow fills it for each row according to that
            ' row's PbxType.
            DTMFEdit.Sorted = True
            DTMFEdit.TextEditStyle = TextEditStyles.HideTextEditor

            ClusterView.Columns("UseForDialer").ColumnEdit = UseForDialerEdit
            ClusterView.Columns("PBXType").ColumnEdit = PbxTypeEdit
            ClusterView.Columns("DTMFMode").ColumnEdit = DTMFEdit
            ClusterView.Columns("Offset").OptionsColumn.AllowEdit = False
            ClusterView.Columns("ConnectionState").OptionsColumn.AllowEdit = False

            ' Users can add and delete cluster rows in the grid; each added row receives its
            ' Offset through ClusterTable_RowAdded once the flag below is True.
            ClusterView.OptionsBehavior.AllowAddRows = DefaultBoolean.True
            ClusterView.OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            ClusterView.OptionsBehavior.Editable = True
            ClusterView.OptionsBehavior.EditorShowMode = EditorShowMode.MouseDown
            ClusterView.OptionsBehavior.ImmediateUpdateRowPosition = True
            ClusterTableUpdateAllowed = True

            CreateRegExpressionOptions()

            EMailSettings.UseReceiver = False
            FaxSettings.UseReceiver = True

            ' Clear keeps the list from growing if this runs again; only v1 and v3 are offered.
            SNMPVersionCB.Properties.Items.Clear()
            SNMPVersionCB.Properties.Items.Add(SNMP.SNMPVersion.v1)
            SNMPVersionCB.Properties.Items.Add(SNMP.SNMPVersion.v3)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one CheckEdit per RegexOptions value to RegularExpressionTAB, stacked down the tab. The
    ''' box with index i sits at y = i * (Height + 5), so if Height is 19, the third box (i = 2) is
    ''' at y = 48. Each box keeps its option in Tag and is named "RegOption" plus the option name.
    ''' The box is added to the tab before the With block because the Width line reads .Parent.
    ''' </summary>
    Private Sub CreateRegExpressionOptions()

        Try
            Dim i As Integer = 0

            For Each ro As RegexOptions In [Enum].GetValues(GetType(RegexOptions))
                Dim chk As New CheckEdit
                RegularExpressionTAB.Controls.Add(chk)
                With chk
                    .Name = "RegOption" & ro.ToString
                    .Tag = ro
                    .Location = New Drawing.Point(10, i * (.Height + 5))
                    AddHandler .CheckedChanged, AddressOf CheckRegOptions
                    .Text = Localizer.Localize(ro)
                    .Width = .Parent.Width - 20
                End With
                i += 1
            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the checked regex options a valid combination. Checking None clears every other box.
    ''' Checking ECMAScript clears all boxes except IgnoreCase, Multiline and Compiled, the only
    ''' options .NET accepts alongside ECMAScript. Checking any other option clears None. Every
    ''' control on the tab must be a CheckEdit tagged with a RegexOptions value. The same clearing
    ''' also runs when a box is unchecked, and each cleared box raises this handler again.
    ''' </summary>
    Private Sub CheckRegOptions(Sender As Object, e As EventArgs)

        Try
            With CType(Sender, CheckEdit)
                Select Case CType(.Tag, RegexOptions)
                    Case RegexOptions.None
                        For Each ctrl As CheckEdit In RegularExpressionTAB.Controls
                            If CType(ctrl.Tag, RegexOptions) = RegexOptions.None Then Continue For
                            ctrl.Checked = False
                        Next

                    Case RegexOptions.ECMAScript
                        For Each ctrl As CheckEdit In RegularExpressionTAB.Controls
                            Select Case CType(ctrl.Tag, RegexOptions)
                                Case RegexOptions.ECMAScript, RegexOptions.IgnoreCase, RegexOptions.Multiline, RegexOptions.Compiled
                                    Continue For
                            End Select
                            ctrl.Checked = False
                        Next

                    Case Else
                        For Each ctrl As CheckEdit In RegularExpressionTAB.Controls
                            If CType(ctrl.Tag, RegexOptions) <> RegexOptions.None Then Continue For
                            ctrl.Checked = False
                        Next
                End Select
            End With

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this handles every RowChanged event, but it acts only on Add actions. The
    ''' new row is already in the table, and because its Offset is still DBNull, MAX skips it. An
    ''' empty table gives DBNull, so the first row gets 0.
    ''' </summary>
    Private Sub ClusterTable_RowAdded(sender As Object, e As System.Data.DataRowChangeEventArgs) Handles ClusterTable.RowChanged

        Try
            If ClusterTableUpdateAllowed = False Then Exit Sub
            Select Case e.Action
                Case DataRowAction.Add
                    Dim Row As DataRow = e.Row
                    Dim NewOffset As Long = 0
                    If Not IsDBNull(ClusterTable.Compute("MAX(Offset)", "")) Then
                        ' Each new row gets the current highest Offset plus 1000000000000000000,
                        ' so offsets stay unique and rising. With rows at 0 and
                        ' 1000000000000000000, the next row gets 2000000000000000000. When that
                        ' step no longer fits in a Long, the next row gets the highest Offset plus 1.
                        Dim MaxOffset As Long = CType(ClusterTable.Compute("MAX(Offset)", ""), Long)
                        If MaxOffset <= Long.MaxValue - 1000000000000000000 Then
                            NewOffset = MaxOffset + 1000000000000000000
                        Else
                            NewOffset = MaxOffset + 1
                        End If
                    Else
                        NewOffset = 0
                    End If
                    ' A row that already carries an Offset keeps it. Writing the value raises
                    ' RowChanged again with a Change action, which the Select Case ignores.
                    If IsDBNull(Row.Item("Offset")) = True Then
                        Row.Item("Offset") = NewOffset
                    End If
            End Select

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks one cluster row and records whether its PBX link is up. A detached row is first added
    ''' and accepted, which also lets ClusterTable_RowAdded stamp its Offset. The grid stays
    ''' disabled while the check runs, and the Finally block re-enables it even when the check
    ''' fails.
    ''' </summary>
    Private Sub SetStateForRow(Row As DataRow)

        Try

            Try
                If Row.RowState = DataRowState.Detached Then
                    ClusterTable.Rows.Add(Row)
                    ClusterTable.AcceptChanges()
                End If
                PBXClusterServerGrid.Enabled = False
                ' DBNull fields become empty strings. The lookup by "PBXUsername" finds the
                ' "PBXUserName" column because DataRow column names match case-insensitively.
                Dim PBXServer As String = If(IsDBNull(Row.Item("PBXServer")), "", Row.Item("PBXServer"))
                Dim PBXStandby As String = If(IsDBNull(Row.Item("PBXStandby")), "", Row.Item("PBXStandby"))
                Dim PBXUserName As String = If(IsDBNull(Row.Item("PBXUsername")), "", Row.Item("PBXUsername"))
                Dim PBXPassWord As String = If(IsDBNull(Row.Item("PBXPassword")), "", Row.Item("PBXPassword"))
                Dim PbxType As GeneralEnums.PbxType = GeneralEnums.PbxType.Undefined
                Dim PbxTypeTemp As Object = If(IsDBNull(Row.Item("PBXType")), Nothing, Row.Item("PBXType"))
                If PbxTypeTemp IsNot Nothing Then PbxType = CType(PbxTypeTemp, GeneralEnums.PbxType)
                Dim ActPBX As PBXLink = Helpers.PBXLink(PbxType)
                DTMFEdit.Items.Clear()
                ' Standard and StandardCTI offer Off and Relative. Ericsson, EricssonCTI,
                ' Panasonic, PabxNec and Nortel also offer Absolute. Undefined and any other type
                ' leave the list empty, so a row with type Nortel gets three choices and an
                ' Undefined row none.
                Select Case PbxType
                    Case GeneralEnums.PbxType.Undefined
                    Case GeneralEnums.PbxType.Standard, GeneralEnums.PbxType.StandardCTI
                        DTMFEdit.Items.Add(GeneralEnums.DTMFMode.Off)
                        DTMFEdit.Items.Add(GeneralEnums.DTMFMode.Relative)
                    Case GeneralEnums.PbxType.Ericsson, GeneralEnums.PbxType.EricssonCTI, GeneralEnums.PbxType.Panasonic, GeneralEnums.PbxType.PabxNec, GeneralEnums.PbxType.Nortel
                        DTMFEdit.Items.Add(GeneralEnums.DTMFMode.Off)
                        DTMFEdit.Items.Add(GeneralEnums.DTMFMode.Relative)
                        DTMFEdit.Items.Add(GeneralEnums.DTMFMode.Absolute)

                    Case Else
                End Select
                If ActPBX IsNot Nothing AndAlso Not PbxType = GeneralEnums.PbxType.Undefined Then
                    ' The third argument is a Boolean computed from PBXUserName = String.Empty, so
                    ' an empty user name passes True.
                    Dim ConnectionStatus As Boolean = ActPBX.GetLinkStatus(PBXServer, PBXStandby, PBXUserName = String.Empty, PBXUserName, PBXPassWord)
                    Try
                        Row.Item("ConnectionState") = ConnectionStatus
                        ' AcceptChanges keeps the status write from counting as a pending edit,
                        ' and RefreshDataSource makes the grid show the new state.
                        ClusterTable.AcceptChanges()
                        PBXClusterServerGrid.RefreshDataSource()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try

                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try

        Finally
            Try
                PBXClusterServerGrid.Enabled = True
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Try

    End Sub

    Private Sub FillColorScheme()
        Try
            ' _FillColorScheme is handed to BeginInvokeIfRequired with its own Try, because
            ' exceptions raised inside the delegate are handled there rather than by the outer
            ' Try.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _FillColorScheme()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _FillColorScheme()

        Try
            ' The flag is raised while the list is rebuilt and the current Theme is selected, so
            ' the selection handler does not treat these changes as user choices.
            FillingColorScheme = True
            ColorSchemeCB.Properties.Items.Clear()
            ColorSchemeCB.Properties.Sorted = True
            ' The combo lists the name of every skin known to the default SkinManager; the current
            ' Theme is then selected and applied.
            For Each C As DevExpress.Skins.SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
                ColorSchemeCB.Properties.Items.Add(C.SkinName)
            Next
            ColorSchemeCB.SelectedItem = Theme
            SharedFunctions.DefaultLookAndFeel.LookAndFeel.SetSkinStyle(Theme)
            FillingColorScheme = False

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region

#Region "Object stuff"

    Private Sub ColorSchemeCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ColorSchemeCB.SelectedIndexChanged
        Try
            ' Changes made while the list is being filled are ignored; otherwise the chosen skin
            ' name becomes Theme and is applied at once.
            If FillingColorScheme = True Then Exit Sub

            Theme = ColorSchemeCB.SelectedItem
            SharedFunctions.DefaultLookAndFeel.LookAndFeel.SetSkinStyle(Theme)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub PowerDialerUseWindowsAccount_CheckedChanged(sender As Object, e As EventArgs) Handles PowerDialerUseWindowsAccount.CheckedChanged
        Try
            Me._hasChanges = True

            ' Full permission shows the logon fields unless the Windows account is used, and
            ' enables the check button. Read permission shows the fields but disables the button.
            ' Any other permission hides the fields and disables the button, whatever the checkbox
            ' says.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.PBXLogin) = VellaTo.Permissions.Base.Permission.Full Then
                LogonInfoGB.Visible = Not PowerDialerUseWindowsAccount.Checked
                Me.BTNCheckPDConnectBTN.Enabled = True
            ElseIf Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.PBXLogin) = VellaTo.Permissions.Base.Permission.Read Then
                LogonInfoGB.Visible = Not PowerDialerUseWindowsAccount.Checked
                Me.BTNCheckPDConnectBTN.Enabled = False
            Else
                LogonInfoGB.Visible = False
                Me.BTNCheckPDConnectBTN.Enabled = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            ' CancelClicked and the cleared _hasChanges are both set before Close, so they are
            ' already in place when the closing events run.
            CancelClicked = True
            Me._hasChanges = False
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseAgentReleaseAtPauseToLong_CheckedChanged(sender As Object, e As EventArgs) Handles UseAgentReleaseAtPauseToLong.CheckedChanged
        Try
            Me._hasChanges = True
            UpdateCheckedData()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseForceAgentLogoutAtNoActivityCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseForceAgentLogoutAtNoActivityCB.CheckedChanged
        Me._hasChanges = True
    End Sub

    Private Sub AgentPauseNoPickThresholdValue_Validated(sender As Object, e As EventArgs) Handles AgentPauseNoPickThresholdValue.Validated
        Try
            ' For example, "abc" or "1.5" fails TryParse and is replaced with "2", while "5" is
            ' kept. _hasChanges is set in every case, even when the text was reset.
            Dim strValue As String = AgentPauseNoPickThresholdValue.Text
            Dim intVal As Integer = 0

            'Wenn eingegebener Wert kein Integer ist wird der Default Wert wieder hergestellt
            If Not Integer.TryParse(strValue, intVal) Then
                AgentPauseNoPickThresholdValue.Text = "2"
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Me._hasChanges = True
    End Sub

    Private Sub DefaultScriptEdit_Validated(sender As Object, e As EventArgs) Handles DefaultScriptEdit.Validated
        Me._hasChanges = True
    End Sub

    Private Sub PowerDialerUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PowerDialerUser.SelectedIndexChanged
        Try
            Me._hasChanges = True

            ' Only Full permission writes the selected agent's Name into ServerConfiguration right
            ' away. SelectedItem must be a GeneralDefinitions.Struct_Agent.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.PBXLogin) = VellaTo.Permissions.Base.Permission.Full Then
                Me.BTNCheckPDConnectBTN.Enabled = True
                Me.AdminAPI.ServerConfiguration.PowerDialerUser = CType(PowerDialerUser.SelectedItem, GeneralDefinitions.Struct_Agent).Name
            Else
                Me.BTNCheckPDConnectBTN.Enabled = False
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub PowerDialerPasswordValue_Validated(sender As Object, e As EventArgs) Handles PowerDialerPasswordValue.Validated
        Try
            Me._hasChanges = True

            ' Any permission below Full disables the connect check after a password edit.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.PBXLogin) = VellaTo.Permissions.Base.Permission.Full Then
                Me.BTNCheckPDConnectBTN.Enabled = True
            Else
                Me.BTNCheckPDConnectBTN.Enabled = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ServerData_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' AdminAPI is released on close; handlers that still run afterwards and use it end in
            ' their Catch blocks.
            AdminAPI = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ServerInfo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Save starts disabled. The server data and the activities are then requested through
            ' AdminAPI before the boilerplate mapping controls are initialised with it, one for
            ' each of WebChat, EMail and FAX.
            Me.BTNSave.Enabled = False
            Me.AdminAPI.Request_Admin_Get_ServerData()
            Me.AdminAPI.Request_Admin_Get_All_Activities()

            SetSkillLangDefaults()

            Me.BTN_Sync.Visible = False

            EMailSettings.isMainSetting = True
            FaxSettings.isMainSetting = True

            WebChatAutoAnswereBoilerPlateMappingControl.Init(Me.AdminAPI, GeneralEnums.ChannelType.WebChat)
            EMailAutoAnswereBoilerPlateMappingControl.Init(Me.AdminAPI, GeneralEnums.ChannelType.EMail)
            FaxAutoAnswereBoilerPlateMappingControl.Init(Me.AdminAPI, GeneralEnums.ChannelType.FAX)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

End Class
