' Runs a three-page setup wizard (greeting, dispatcher settings, finish) whose pages are swapped
' in and out of one host panel. It reads two dispatcher values from the LocalMachine registry at
' startup and writes them back when the user finishes. The Next and Back handlers find the current
' page by checking which page control the panel holds, and ShowButtons then sets the buttons for
' that page. A helper module writes errors to the Windows event log.
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.GeneralFunctions
Imports myCCControls.FormHelper
Imports System.Globalization
Imports System.Threading
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports wellevex.Tracing

Public Class Form1

''' <summary>
''' Each page is created once and reused, so text typed on the settings page survives moving back
''' and forth.
''' </summary>
Private MyGreeting As New Greeting
Private MyFinish As New Finish
Private MyFileConfig As New FileParameters

''' <summary>
''' Shared by the constructor, which loads the dispatcher values, and Finish, which saves them.
''' </summary>
Private Reg As New VellaTo.RegistryManager(Microsoft.Win32.Registry.LocalMachine, VellaTo.RegistryPath.MCC)

    Private Enum BTNStates
        Both
        OnlyBack
        OnlyNext
        Finish
    End Enum

    Public Sub New()

        Call SetFontFamily()

        Call VellaTo.LookAndFeel.InitLookAndFeel(System.Windows.Forms.Application.StartupPath)
        Call Me.LookAndFeel.SetSkinStyle("Whiteprint")

        Try
            ' Each argument overwrites the culture, so the last one wins: with arguments "de-DE x"
            ' the thread UI culture is used. With no arguments the culture is left unchanged.
            For Each i As String In My.Application.CommandLineArgs
                Select Case i
                    Case "en-US"
                        CurrentCulture = New CultureInfo("en")
                    Case "de-DE"
                        CurrentCulture = New CultureInfo("de")
                    Case "fr-FR"
                        CurrentCulture = New CultureInfo("fr")
                    Case Else
                        CurrentCulture = Thread.CurrentThread.CurrentUICulture
                End Select
            Next
        Catch ex As Exception

        End Try

        ' The culture is settled before the first Localize call below.
        Call InitializeComponent()

        TopMost = True
        HeaderLBL.BackColor = Color.Transparent
        HostPanel.BackColor = Color.Transparent

        HostPanel.Controls.Clear()
        HostPanel.Controls.Add(MyGreeting)
        ShowButtons(BTNStates.OnlyNext)
        Text = Localize("Wizard").Replace("%P%", "myContactCenter Wallboard")
        BTNBack.Text = Localize("Back")
        BTNNext.Text = Localize("Forward")
        MyGreeting.Dock = System.Windows.Forms.DockStyle.Fill
        MyFileConfig.Dock = System.Windows.Forms.DockStyle.Fill
        MyFinish.Dock = System.Windows.Forms.DockStyle.Fill
        HeaderLBL.Text = Localize("Header").Replace("%P%", "myContactCenter Wallboard")
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        HeaderLBL.Font = New System.Drawing.Font("Tahoma", 16.0!)

        ' Prefilling from the registry means running the wizard again shows the saved values.
        MyFileConfig.Dispatcher1.Text = Reg.String("Dispatcher1")
        MyFileConfig.Dispatcher2.Text = Reg.String("Dispatcher2")

    End Sub

    ''' <summary>
    ''' The checks must run in this order. Each branch swaps the page before the next check runs, so
    ''' the greeting test comes last. From the greeting page only the third branch fires. If it came
    ''' first, one click would also pass the settings test and jump straight to the finish page.
    ''' </summary>
    Private Sub BNTNext_Click(sender As Object, e As EventArgs) Handles BTNNext.Click
        BTNNext.Focus()
        If HostPanel.Controls.Contains(MyFinish) Then Call Finish()

        If HostPanel.Controls.Contains(MyFileConfig) Then
            ShowButtons(BTNStates.Finish)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyFinish)
        End If

        If HostPanel.Controls.Contains(MyGreeting) Then
            ShowButtons(BTNStates.Both)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyFileConfig)
        End If
    End Sub

    ''' <summary>
    ''' The settings test comes before the finish test for the same reason. From the finish page
    ''' only the second branch fires, giving one step back.
    ''' </summary>
    Private Sub BTNBack_Click(sender As Object, e As EventArgs) Handles BTNBack.Click
        If HostPanel.Controls.Contains(MyFileConfig) Then
            ShowButtons(BTNStates.Finish)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyGreeting)
            ShowButtons(BTNStates.OnlyNext)
        End If

        If HostPanel.Controls.Contains(MyFinish) Then
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyFileConfig)
            ShowButtons(BTNStates.Both)
        End If
    End Sub

    ''' <summary>
    ''' Close and Kill run even when saving throws. The error is only logged, so the thanks text is
    ''' skipped but the wizard still exits.
    ''' </summary>
    Private Sub Finish()

        Try
            Reg.String("Dispatcher1") = MyFileConfig.Dispatcher1.Text
            reg.String("Dispatcher2") = MyFileConfig.Dispatcher2.Text

            MyFinish.StateLBL.Text = Localize("Thanks")
        Catch ex As Exception
            WriteEventLogEntry(ex.ToString, EventLogEntryType.Error)
        End Try

        ' Close raises the Closed event, whose handler stops the log writer thread and kills the
        ' process.
        Close()
        Process.GetCurrentProcess.Kill()
    End Sub

    Private Sub ShowButtons(State As BTNStates)

        ' The texts are reset on every call, so Next shows Forward again after leaving the finish
        ' page.
        BTNNext.Text = Localize("Forward")
        BTNBack.Text = Localize("Back")

        Select Case State
            Case BTNStates.Both
                BTNNext.Visible = True
                BTNBack.Visible = True

            Case BTNStates.OnlyBack
                BTNNext.Visible = False
                BTNBack.Visible = True
            Case BTNStates.OnlyNext
                BTNNext.Visible = True
                BTNBack.Visible = False
            Case BTNStates.Finish
                BTNNext.Visible = True
                BTNBack.Visible = True
                BTNNext.Text = Localize("Finish")
        End Select

    End Sub
    Private Sub Form1_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Call LogWriter.GetLogWriter.StopThread()
        Process.GetCurrentProcess.Kill()
    End Sub
End Class

Public Module FileHelper

    ''' <summary>
    ''' Any failure here, such as a missing event source, is swallowed, so logging can never raise
    ''' an error of its own.
    ''' </summary>
    Public Sub WriteEventLogEntry(Message As String, EventType As EventLogEntryType)
        Try
            Dim objEventLog As New EventLog()

            objEventLog.Source = "Logger"
            objEventLog.Log = "Northwind Software"

            objEventLog.WriteEntry(Message, EventType)

            objEventLog.Close()
        Catch ex As Exception

        End Try
    End Sub
End Module
