' Turns server notifications into pop-up information windows for the administration snap-in,
' closes agent chats, and empties the scope tree when the view is refreshed. ClsAdmin_AdminEvent
' picks a branch by the exact runtime type of the event data and hands the work off, mostly to the
' thread pool, so the raising thread does not wait while a window is built. OnAdminEventLockObject
' serializes only that choosing and queuing, for both event dispatch and chat closing. The queued
' work runs outside the lock and in no guaranteed order. The registration branch also applies the
' culture and sets the trace prefix once the login data has been applied.
Imports AdminAPI
Imports wellevex
Imports wellevex.Client
Imports DevExpress.XtraEditors
Imports System.Threading
Imports VellaTo
Imports System.Globalization
Imports wellevex.Localization
Imports System.Drawing
Imports DevExpress.XtraRichEdit
Imports Microsoft.ManagementConsole
Imports DevExpress.RichEdit.Export
Imports System.Security.Permissions
Imports wellevex.Common
Imports System.Globalization.CultureInfo
Imports System.Collections.ObjectModel
Imports System.Net.WebRequestMethods
Imports wellevex.EMail
Imports CCAdministrationShared.SharedFunctions

Partial Public Class AdministrationSnapin
    Inherits ScopeNode

#Region " Attributes & Properties "
    ''' <summary>
    ''' Shared by ClsAdmin_AdminEvent and OnChatClosed, so at most one of them is choosing a branch
    ''' or queuing work at a time; the work they queue is not covered by it.
    ''' </summary>
    Private ReadOnly OnAdminEventLockObject As New Object

#End Region

#Region " Events "


#Region " Client Connection "
    ''' <summary>
    ''' Dispatches server notifications by the type of their event data. The lock only covers choosing the
    ''' case and queuing the work. Each queued item runs later on a thread-pool thread, after the
    ''' lock is released, so two pop-ups can be built at the same time.
    ''' The login and admin error cases run from RegisterAndAgentRequests's Server_OnRegister and ServerEvents's Server_OnAdminErrorReceived;
    ''' the error form is built on the snap-in's thread, whose message loop shows it. The wrap-up,
    ''' logoff, chat and synchronization events are handled in RegisterAndAgentRequests and ServerEvents.
    ''' </summary>
    Private Sub ClsAdmin_AdminEvent(sender As Object, e As EventArgs) Handles API.CampaignExceptionReceived, API.PowerDialerInfoReceived, API.GeneralInfoReceived
        ' Only the branch choice and the queue or invoke call happen while the lock is held, so it
        ' is held only briefly even when a window takes long to build.
        SyncLock OnAdminEventLockObject
        ' The match is on the exact runtime type, so an event argument whose type derives from one
        ' of these classes matches no case and nothing is shown. The Handles clause wires only the
        ' campaign exception, power dialer and general info events; the register and admin error
        ' branches run only when a caller passes those argument types directly.
        Select Case e.GetType
            Case GetType(RegisterEventArgs)
                ' The branch already proved the runtime type, so this narrowing conversion cannot
                ' fail; the typed local is what the queued lambda captures.
                Dim evt As RegisterEventArgs = e

                System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                  Try

                                                                      ' Both branches run the same registration and time
                                                                      ' refresh and differ only in how the culture is
                                                                      ' chosen: on versions at or above 5.2 the current
                                                                      ' culture's name is used and a help callback is
                                                                      ' registered, otherwise the administrator's own
                                                                      ' culture string is used.
                                                                      If OSVersion >= New OSVersionLib.OSVersionInfo("5.2") Then
                                                                          ' The culture check below reads
                                                                          ' API.LoggedinAdministrator after RealRegister has
                                                                          ' run, so registration must come first.
                                                                          RealRegister(evt.Administrator, evt.State, evt.LoginResult, evt.LicensingOK, evt.LoggedinHost)
                                                                          ' The culture is changed only when both a logged-in
                                                                          ' administrator and an administrator culture exist;
                                                                          ' otherwise the current culture stays as it was.
                                                                          If Not API.LoggedinAdministrator Is Nothing AndAlso Not evt.Administrator.Culture Is Nothing Then
                                                                              SnapInCallbackService.RegisterSnapInHelpTopicCallback(SnapIn, AddressOf DisplayHelp)
                                                                              ' Takes the name of GeneralFunctions.CurrentCulture,
                                                                              ' not evt.Administrator.Culture, so the
                                                                              ' administrator's culture string is only tested for
                                                                              ' Nothing on this branch.
                                                                              Call SetCulture(GeneralFunctions.CurrentCulture.Name)
                                                                          End If
                                                                          TimeChanged(Me, New EventArgs)
                                                                      Else
                                                                          RealRegister(evt.Administrator, evt.State, evt.LoginResult, evt.LicensingOK, evt.LoggedinHost)
                                                                          If Not API.LoggedinAdministrator Is Nothing AndAlso Not evt.Administrator.Culture Is Nothing Then
                                                                              ' An unknown culture name makes the CultureInfo
                                                                              ' constructor throw, which skips SetCulture,
                                                                              ' TimeChanged, UpdateAdministrator and the trace
                                                                              ' prefix; the exception is only logged by the Catch
                                                                              ' below.
                                                                              GeneralFunctions.CurrentCulture = New CultureInfo(evt.Administrator.Culture)
                                                                              Call SetCulture(evt.Administrator.Culture)
                                                                          End If
                                                                          TimeChanged(Me, New EventArgs)
                                                                      End If
                                                                      ' Runs after either branch and only if nothing above
                                                                      ' threw.
                                                                      API.UpdateAdministrator()
                                                                      ' Prefixes later trace output with the API name; for
                                                                      ' a name of Admin1 the prefix becomes "Admin1: ".
                                                                      AdminTrace.Head = String.Format("{0}: ", API.Name)
                                                                  Catch ex As Exception
                                                                      ' Any failure in the steps above ends the work item
                                                                      ' here; nothing is retried or reported to the user.
                                                                      AdminTrace.Error(ex)
                                                                  End Try
                                                              End Sub)

            Case GetType(CampaignExceptionEventArgs)
                Dim evt As CampaignExceptionEventArgs = e

                System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                  Try
                                                                      Dim Form As InfoForm
                                                                      ' The window is half the working area of the screen
                                                                      ' under the mouse. A 1920 by 1040 working area gives
                                                                      ' 960 by 520; CInt rounds halves to even, so a
                                                                      ' height of 1081 gives 540.
                                                                      Form = New InfoForm(API, 300) With {
                                                                          .StartPosition = FormStartPosition.CenterScreen,
                                                                          .Width = CInt(Screen.GetWorkingArea(Cursor.Position).Width / 2),
                                                                          .Height = CInt(Screen.GetWorkingArea(Cursor.Position).Height / 2),
                                                                          .Text = Localizer.Localize("CampaignException")
                                                                      }

                                                                      With Form
                                                                          ' The Exception value is preferred, and
                                                                          ' ExceptionString is shown only when Exception is
                                                                          ' Nothing.
                                                                          If Not evt.Exception Is Nothing Then
                                                                              .InfoText.Text = evt.Exception
                                                                          Else
                                                                              .InfoText.Text = evt.ExceptionString
                                                                          End If

                                                                          ' Unlike the other branches, which call
                                                                          ' ShowTopMostForm, this window goes through
                                                                          ' ShowForm.
                                                                          Call ShowForm(Form)
                                                                      End With
                                                                  Catch ex As Exception
                                                                      GeneralTrace.Trace.Error(ex)
                                                                  End Try
                                                              End Sub)
            Case GetType(PowerDialerInfoEventArgs)
                Dim evt As PowerDialerInfoEventArgs = e

                System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                  Try
                                                                      Dim Form As New InfoForm(API, 300)
                                                                      ' Both outcomes use the same title; only a failed
                                                                      ' test adds the details on a second line.
                                                                      If evt.State Then
                                                                          Form.InfoText.Text = Localizer.Localize("PowerDialerSuccess")
                                                                          Form.Text = Localizer.Localize("PowerDialerTestResult")
                                                                      Else
                                                                          Form.InfoText.Text = Localizer.Localize("PowerDialerFailed") + Environment.NewLine + evt.Details
                                                                          Form.Text = Localizer.Localize("PowerDialerTestResult")
                                                                      End If

                                                                      ShowTopMostForm(Form)
                                                                  Catch ex As Exception
                                                                      GeneralTrace.Trace.Error(ex)
                                                                  End Try
                                                              End Sub)

            Case GetType(GeneralInfoEventArgs)
                Dim evt As GeneralInfoEventArgs = e

                System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                  Try
                                                                      Dim Form As New InfoForm(API, 300)

                                                                      ' Both sides are upper-cased with the same culture,
                                                                      ' so the match ignores case: "syncrunning" selects
                                                                      ' the SyncRunning branch. An InfoType of Nothing
                                                                      ' throws here and the error is only logged.
                                                                      Select Case evt.InfoType.ToUpper
                                                                          Case "SQLPERFORMANCE".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize("SQLPerformance")
                                                                              Form.Text = Localizer.Localize("SQLPerformance")
                                                                          Case "ODBCPERFORMANCE".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize("ODBCPerformance")
                                                                              Form.Text = Localizer.Localize("ODBCPerformance")
                                                                          Case "PredictiveDialer".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize("PredictiveDialerSettings")
                                                                              Form.Text = Localizer.Localize("PredictiveDialerSettings")
                                                                          ' The title key differs from the text key only in
                                                                          ' this branch.
                                                                          Case "SyncRunning".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize("SyncRunning")
                                                                              Form.Text = Localizer.Localize("Synchronisation")

                                                                          ' Both mail error types localize the InfoType
                                                                          ' exactly as received, not the upper-cased value,
                                                                          ' and are the only windows made resizable.
                                                                          Case "ErrorParsingMail".ToUpper, "ErrorMailSizeToBig".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.FormBorderStyle = FormBorderStyle.Sizable
                                                                          Case "GeneralMailFaxError".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.Text = Localizer.Localize(evt.InfoType)
                                                                          ' An unrecognized InfoType is shown verbatim as the
                                                                          ' text under a generic localized title.
                                                                          Case Else
                                                                              Form.Text = Localizer.Localize("info")
                                                                              Form.InfoText.Text = evt.InfoType
                                                                      End Select
                                                                      ' Extra text from the server is appended on a new
                                                                      ' line whichever branch chose the heading.
                                                                      If Not String.IsNullOrEmpty(evt.InfoText) Then
                                                                          Form.InfoText.Text &= Environment.NewLine & evt.InfoText
                                                                      End If

                                                                      ShowTopMostForm(Form)
                                                                  Catch ex As Exception
                                                                      GeneralTrace.Trace.Error(ex)
                                                                  End Try
                                                              End Sub)

            Case GetType(AdminErrorEventArgs)
                Dim evt As AdminErrorEventArgs = e

                ' Unlike the other cases, this work is not queued to the thread pool but handed to
                ' SnapIn.BeginInvokeIfRequired, so it runs wherever that helper sends it.
                SnapIn.BeginInvokeIfRequired(Sub()
                                                                  Try
                                                                      Dim Form As New InfoForm(API, 300)
                                                                      ' The integer severity and error type are cast to
                                                                      ' their enums and the member names are used as
                                                                      ' localizer keys. The title has the form "SEVERITY:
                                                                      ' error type", with the localized severity
                                                                      ' upper-cased. A value with no matching enum member
                                                                      ' yields its number as the key.
                                                                      Form.Text = $"{Localizer.Localize(CType(evt.Severity, GeneralEnums.AdminSeverity).ToString).ToUpper}: {Localizer.Localize(CType(evt.ErrorType, GeneralEnums.AdminErrorType).ToString)}"

                                                                      With Form
                                                                          ' The localized error type is always the first line;
                                                                          ' each branch below appends details on further
                                                                          ' lines.
                                                                          .InfoText.Text = Localizer.Localize(CType(evt.ErrorType, GeneralEnums.AdminErrorType).ToString)

                                                                          ' Each error type appends its own labelled details.
                                                                          ' Fields that are empty or Nothing, and lists with
                                                                          ' no items, add nothing.
                                                                          Select Case evt.ErrorType
                                                                              Case GeneralEnums.AdminErrorType.FailureSynchronizingDispositionCodes
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      ' All items of ErrorText are joined into one
                                                                                      ' comma-separated list after the label.
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorAgentList")} {(New Collection(Of String)(evt.ErrorText)).ToCommaSeparatedString}"
                                                                                  End If
                                                                              Case GeneralEnums.AdminErrorType.LineFailure
                                                                                  If Not String.IsNullOrEmpty(evt.ErrorIdentifier) Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorAgent")}: {evt.ErrorIdentifier}"
                                                                                  End If
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorDisconnectReasons")}: {New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString}"
                                                                                  End If
                                                                                  ' AdditionalInfoAboutLastOccurence is read by
                                                                                  ' position: item 0 is the last reason, item 1 fills
                                                                                  ' %C and item 2, formatted by OTOS, fills %D.
                                                                                  If evt.AdditionalInfoAboutLastOccurence.Count > 0 Then
                                                                                      ' The last reason is shown only when it differs from
                                                                                      ' the joined ErrorText, so a single repeated reason
                                                                                      ' is not printed twice.
                                                                                      If Not New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString = evt.AdditionalInfoAboutLastOccurence.Item(0) Then
                                                                                          .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorLastDisconnectReason")}: {evt.AdditionalInfoAboutLastOccurence.Item(0)}"
                                                                                      End If
                                                                                      ' Missing positions become "-": with two items, %C
                                                                                      ' gets item 1 and %D gets "-".
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{(Localizer.Localize("AdminErrorLineFailureAdditonalInfo")).Replace("%C", If(evt.AdditionalInfoAboutLastOccurence.Count > 1, evt.AdditionalInfoAboutLastOccurence.Item(1), "-")).Replace("%D", If(evt.AdditionalInfoAboutLastOccurence.Count > 2, GeneralFunctions.OTOS(evt.AdditionalInfoAboutLastOccurence.Item(2)), "-"))}"
                                                                                  End If

                                                                              Case GeneralEnums.AdminErrorType.ErrorMailSizeToBig
                                                                                  If Not String.IsNullOrEmpty(evt.ErrorIdentifier) Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorMailMessageID")}: {evt.ErrorIdentifier}"
                                                                                  End If
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorMailHeaders")}:"
                                                                                      ' The headers go on their own line below the label,
                                                                                      ' not on the label line.
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString}"
                                                                                  End If

                                                                              ' Both mail-sending failures share this branch and
                                                                              ' print the exception list directly after the
                                                                              ' localized label, with no colon added.
                                                                              Case GeneralEnums.AdminErrorType.NoSMTPInfo, GeneralEnums.AdminErrorType.FailureSendingEMail
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorExceptions")}{New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString}"
                                                                                  End If

                                                                              ' Follows the same pattern as the line failure
                                                                              ' branch: item 0 is the last exception, item 1 fills
                                                                              ' %T and item 2, formatted by OTOS, fills %H, with
                                                                              ' "-" for each missing position.
                                                                              Case GeneralEnums.AdminErrorType.ParsingMail
                                                                                  If Not String.IsNullOrEmpty(evt.ErrorIdentifier) Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorMailMessageID")}: {evt.ErrorIdentifier}"
                                                                                  End If
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorExceptions")}: {New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString}"
                                                                                  End If
                                                                                  If evt.AdditionalInfoAboutLastOccurence.Count > 0 Then
                                                                                      If Not New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString = evt.AdditionalInfoAboutLastOccurence.Item(0) Then
                                                                                          .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("AdminErrorLastException")}: {evt.AdditionalInfoAboutLastOccurence.Item(0)}"
                                                                                      End If
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{(Localizer.Localize("AdminErrorParsingMailAdditonalInfo")).Replace("%T", If(evt.AdditionalInfoAboutLastOccurence.Count > 1, evt.AdditionalInfoAboutLastOccurence.Item(1), "-")).Replace("%H", If(evt.AdditionalInfoAboutLastOccurence.Count > 2, GeneralFunctions.OTOS(evt.AdditionalInfoAboutLastOccurence.Item(2)), "-"))}"
                                                                                  End If

                                                                              ' Error types without a branch of their own get the
                                                                              ' identifier and text lists without labels.
                                                                              Case Else
                                                                                  If Not String.IsNullOrEmpty(evt.ErrorIdentifier) Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{evt.ErrorIdentifier}"
                                                                                  End If
                                                                                  If evt.ErrorText.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{New Collection(Of String)(evt.ErrorText).ToCommaSeparatedString}"
                                                                                  End If
                                                                                  If evt.AdditionalInfoAboutLastOccurence.Count > 0 Then
                                                                                      .InfoText.Text &= $"{Environment.NewLine}{evt.AdditionalInfoAboutLastOccurence}"
                                                                                  End If
                                                                          End Select
                                                                          ' The first occurrence timestamp is always appended,
                                                                          ' whatever the error type.
                                                                          .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("FirstOccurrenceTimeStamp")}: {evt.FirstOccurrenceTimeStamp}"
                                                                          ' Last occurrence time and count are added only when
                                                                          ' the error happened more than once since the
                                                                          ' previous message; a count of 1 shows only the
                                                                          ' first timestamp.
                                                                          If evt.NumberOfOccurrences > 1 Then
                                                                              .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("LastOccurrenceTimeStamp")}: {evt.LastOccurrenceTimeStamp}"
                                                                              .InfoText.Text &= $"{Environment.NewLine}{Localizer.Localize("NumberOfOccurrencesSinceLastMessage")}: {evt.NumberOfOccurrences}"
                                                                          End If
                                                                          ShowTopMostForm(Form)
                                                                      End With
                                                                  Catch ex As Exception
                                                                      GeneralTrace.Trace.Error(ex)
                                                                  End Try
                                                              End Sub)

        End Select
        End SyncLock
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Takes only the sender, which must be a ChatForm; OnChatClosed is added to and removed from
    ''' that form's ChatClosed event by AddressOf.
    ''' </summary>
    Private Sub OnChatClosed(sender As Object)
        SyncLock OnAdminEventLockObject
            ' The agent ID is read while the lock is held, before the form's cleanup is queued.
            Dim agentID As Long = CType(sender, ChatForm).AgentID

            System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                              Try
                                                                  Dim form As ChatForm = CType(sender, ChatForm)
                                                                  Dim frm As ChatForm = Nothing
                                                                  ' Removes the form's entry by agent ID; the removed
                                                                  ' window lands in frm and is not used. The return
                                                                  ' value is not checked, so the close request below
                                                                  ' is sent even when no entry existed.
                                                                  Chat.ChatWindows.TryRemove(agentID, frm)
                                                                  ' Tells the server to close the chat for this agent.
                                                                  API.Request_Agent_CloseChat(agentID)
                                                                  ' Detaches the handler so this form does not keep
                                                                  ' calling OnChatClosed.
                                                                  RemoveHandler form.ChatClosed, AddressOf OnChatClosed
                                                              Catch ex As Exception
                                                                  GeneralTrace.Trace.Error(ex)
                                                              End Try
                                                          End Sub)
        End SyncLock
    End Sub

#End Region

#End Region

#Region " Functions "

    Private Sub BtnRefreshView_Click(sender As System.Object, e As System.EventArgs)
        ' The node is captured before queuing so the background work walks this node's children.
        Dim rootNode As ScopeNode = Me

        System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                          Try
                                                              ' Only the direct children of this node are walked
                                                              ' here; any deeper reset is left to ResetNode.
                                                              For Each parentnode As ScopeNode In rootNode.Children
                                                                  ResetNode(parentnode)
                                                                  ' Tags are cleared on the node and on each view
                                                                  ' description before the lists are emptied.
                                                                  parentnode.Tag = Nothing
                                                                  For Each vdesc As ViewDescription In parentnode.ViewDescriptions
                                                                      vdesc.Tag = Nothing
                                                                  Next
                                                                  ' Empties the view descriptions and child nodes of
                                                                  ' each direct child, while the direct children
                                                                  ' themselves stay attached.
                                                                  parentnode.ViewDescriptions.Clear()
                                                                  parentnode.Children.Clear()
                                                              Next
                                                          Catch ex As Exception
                                                              ' The first failure ends the whole loop, so children
                                                              ' after the failing node are left as they were.
                                                              AdminTrace.Error(ex)
                                                          End Try
                                                      End Sub)
    End Sub


#End Region

#Region "ScopeNode "

#End Region

#Region " ResultView"


#End Region

#Region "SQL Performance"
#End Region

End Class
