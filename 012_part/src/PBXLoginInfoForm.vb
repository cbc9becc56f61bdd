' Shows a dialog that collects PBX login data: user and password or Windows mode, master and
' standby addresses, and two alternative registration points. The constructor fills the controls
' from the API's phone manager and from the registry. OK writes the values back, saves the
' registration points, prepares the dispatchers and closes. A Registered event from the phone
' manager, or an agent logon from the API, sets the result to OK and closes the dialog by itself.
' On closing, an OK result releases the phone manager's two wait handles, and any other result
' ends the whole process.
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.PhoneManager
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports Microsoft.Win32

Public Class PBXLoginInfoForm

    Private _User As String
    Private _LoginMode As GeneralEnums.PBXLoginMode
    Private _Master As String
    Private _StandBy As String

    ''' <summary>
    ''' Rooted at the current-user hive under the agent path; the constructor reads the two
    ''' alternative registration points from it and the OK click writes them back.
    ''' </summary>
    Private Registry As New RegistryManager(Microsoft.Win32.Registry.CurrentUser, RegistryPath.Agent)

    Public WithEvents API As AgentAPI

    Private Offset As Integer

    ''' <summary>
    ''' The phone manager whose Registered event this form is subscribed to. A non-Nothing value
    ''' means a handler is attached, so Shown does not add a second one and FormClosed knows what to
    ''' detach.
    ''' </summary>
    Private RegisteredSource As BasePhoneManager

    ''' <summary>
    ''' Passes straight through to API.PhoneManager, so API must be non-Nothing; that holds from
    ''' construction until FormClosed clears it.
    ''' </summary>
    Public Property PhoneManager As BasePhoneManager
        Get
            Return Me.API.PhoneManager
        End Get
        Set(value As BasePhoneManager)
            Me.API.PhoneManager = value
        End Set
    End Property

    Public Property User As String
        Get
            Return TextEdit_User.Text
        End Get
        Set(value As String)
            ' Setters marshal to the UI thread through InvokeIfRequired, so they can be called
            ' from any thread; an exception is traced rather than thrown.
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Me.TextEdit_User.Text = value
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
    Public Property Password As String
        Get
            Return TextEdit_Password.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Me.TextEdit_Password.Text = value
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
    Public Property LoginMode As GeneralEnums.PBXLoginMode
        Get
            ' The mode comes only from the checkbox: checked gives Windows, unchecked gives
            ' PBXUser.
            Return If(Me.CheckEdit_LoginWindowsMode.Checked = True, GeneralEnums.PBXLoginMode.Windows, GeneralEnums.PBXLoginMode.PBXUser)
        End Get
        Set(value As GeneralEnums.PBXLoginMode)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Me.CheckEdit_LoginWindowsMode.Checked = (value = GeneralEnums.PBXLoginMode.Windows)
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
    Public Property Master As String
        Get
            Return TextEdit_Master.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Me.TextEdit_Master.Text = value
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
    Public Property StandBy As String
        Get
            Return TextEdit_Standby.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Me.TextEdit_Standby.Text = value
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property

    ''' <summary>
    ''' In Windows mode the phone manager's user and password are cleared rather than copied from
    ''' the hidden fields. Master and standby are copied in both modes.
    ''' </summary>
    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        With Me.PhoneManager
            If Me.CheckEdit_LoginWindowsMode.Checked = True Then
                .User = String.Empty
                .Password = String.Empty
            Else
                .User = Me.User
                .Password = Me.Password
            End If
            .PBXMaster = Me.Master
            .PBXStandby = Me.StandBy
        End With

        ' Each registry write has its own Try, so a failure in the first does not skip the second
        ' or stop the dialog from closing.
        Try
            Registry.String(RegistryEnums.OptionEntries.AlternativeRegistrationPoint1) = Me.AlternativeRegistrationPoint_1.EditValue
        Catch ex As Exception
        End Try
        Try
            Registry.String(RegistryEnums.OptionEntries.AlternativeRegistrationPoint2) = Me.AlternativeRegistrationPoint_2.EditValue
        Catch ex As Exception
        End Try
        ' Runs only after the phone manager holds the new login values.
        Me.API.PrepareDispatchers()
        ' FormClosing decides what this close means from DialogResult.
        Me.Close()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the user and password inputs in Windows mode, because the OK click ignores them in
    ''' that mode.
    ''' </summary>
    Private Sub CheckEdit_LoginMode_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEdit_LoginWindowsMode.CheckedChanged
        Me.Label_User.Visible = Not Me.CheckEdit_LoginWindowsMode.Checked
        Me.Label_Password.Visible = Not Me.CheckEdit_LoginWindowsMode.Checked

        Me.TextEdit_User.Visible = Not Me.CheckEdit_LoginWindowsMode.Checked
        Me.TextEdit_Password.Visible = Not Me.CheckEdit_LoginWindowsMode.Checked
    End Sub

    Private Sub PBXLoginInfoForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' OK releases the code waiting on WaitForLoginData and WaitForRegister. Any other result
        ' ends the process instead.
        If Me.DialogResult = DialogResult.OK Then
            Me.PhoneManager.WaitForLoginData.Set()
            Me.PhoneManager.WaitForRegister.Set()
        Else
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        End If
    End Sub

    Private Sub PBXLoginInfoForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The constructor sets LoginMode, but CheckedChanged only fires when the value changes.
        ' For example, a loaded PBXUser mode leaves the box unchecked and raises no event, so the
        ' visibility is applied here.
        CheckEdit_LoginMode_CheckedChanged(Nothing, Nothing)
        ' The constructor normally attaches the handler already, so this only adds one when
        ' RegisteredSource is still Nothing.
        If RegisteredSource Is Nothing Then
            RegisteredSource = Me.API.PhoneManager
            AddHandler RegisteredSource.Registered, AddressOf PhoneManager_Registered
        End If
    End Sub

    Private Sub PBXLoginInfoForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If RegisteredSource IsNot Nothing Then
            RemoveHandler RegisteredSource.Registered, AddressOf PhoneManager_Registered
            RegisteredSource = Nothing
        End If
        ' Clearing the WithEvents field detaches this closed window from the API's logon event.
        Me.API = Nothing
    End Sub

    ''' <summary>
    ''' Registration can be reported from another thread. The handler marshals to the UI thread and
    ''' sets OK before closing, so FormClosing releases the wait handles instead of killing the
    ''' process.
    ''' </summary>
    Private Sub PhoneManager_Registered(sender As Object, e As BasePhoneManagerRegisteredEventArgs)
        Me.InvokeIfRequired(Sub()
                                Try
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                    Me.Close()
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    Sub New(API As AgentAPI)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        AlternativeRegistrationPoint_1_LBL.Text = Localizer.Localize("AlternativeRegistrationPoint") & " 1"
        AlternativeRegistrationPoint_2_LBL.Text = Localizer.Localize("AlternativeRegistrationPoint") & " 2"
        AlternativeRegistrationPoint_1.EditValue = Registry.String(RegistryEnums.OptionEntries.AlternativeRegistrationPoint1)
        AlternativeRegistrationPoint_2.EditValue = Registry.String(RegistryEnums.OptionEntries.AlternativeRegistrationPoint2)

        ' API is assigned first because the subscription and the value loading below both read
        ' API.PhoneManager.
        Me.API = API

        ' The subscription is remembered in RegisteredSource so that Shown skips it and FormClosed
        ' removes it.
        AddHandler Me.API.PhoneManager.Registered, AddressOf PhoneManager_Registered
        RegisteredSource = Me.API.PhoneManager

        ' These go through the property setters, which write into the controls on the UI thread.
        Password = API.PhoneManager.Password
        User = API.PhoneManager.User
        StandBy = API.PhoneManager.PBXStandby
        Master = API.PhoneManager.PBXMaster
        LoginMode = API.PhoneManager.LoginMode

        PBXLoginTAB.Text = Localizer.Localize("PBXLogin")
        PBXAlternativeRegistrationTAB.Text = Localizer.Localize("AlternativeRegistrationPoint")

        BTN_Cancel.Text = Localizer.Localize("Cancel")
        BTN_OK.Text = Localizer.Localize("OK")

    End Sub

    Private Sub API_my_AgentLoggedOn(sender As Object, e As AgentLogonEventArgs) Handles API.my_AgentLoggedOn
        ' An agent logon is handled the same way as a registration. The handler ignores its
        ' arguments, so passing Nothing is enough.
        Me.PhoneManager_Registered(Nothing, Nothing)
    End Sub
End Class
