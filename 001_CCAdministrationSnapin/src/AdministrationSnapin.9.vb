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
    Private ReadOnly OnAdminEventLockObject As New Object

#End Region

#Region " Events "


#Region " Client Connection "
    ''' <summary>
    ''' Dispatches server notifications by the type of their event data. The lock only covers choosing the
    ''' case and queuing the work. Each queued item runs later on a thread-pool thread, after the
    ''' lock is released, so two pop-ups can be built at the same time.
    ''' The wrap-up, logoff, chat, login, admin error and synchronization events are handled in .4 and .8.
    ''' </summary>
    Private Sub ClsAdmin_AdminEvent(sender As Object, e As EventArgs) Handles API.CampaignExceptionReceived, API.PowerDialerInfoReceived, API.GeneralInfoReceived
        SyncLock OnAdminEventLockObject
        Select Case e.GetType
            Case GetType(CampaignExceptionEventArgs)
                Dim evt As CampaignExceptionEventArgs = e

                System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                                  Try
                                                                      Dim Form As InfoForm
                                                                      ' Sized to half the working area of the screen under
                                                                      ' the mouse pointer. CInt rounds half to even: a
                                                                      ' 1365-pixel-wide area gives 682, and a 1920 by 1040
                                                                      ' area gives 960 by 520.
                                                                      Form = New InfoForm(API, 300) With {
                                                                          .StartPosition = FormStartPosition.CenterScreen,
                                                                          .Width = CInt(Screen.GetWorkingArea(Cursor.Position).Width / 2),
                                                                          .Height = CInt(Screen.GetWorkingArea(Cursor.Position).Height / 2),
                                                                          .Text = Localizer.Localize("CampaignException")
                                                                      }

                                                                      With Form
                                                                          ' Exception takes precedence; ExceptionString is
                                                                          ' shown only when Exception is Nothing.
                                                                          If Not evt.Exception Is Nothing Then
                                                                              .InfoText.Text = evt.Exception
                                                                          Else
                                                                              .InfoText.Text = evt.ExceptionString
                                                                          End If

                                                                          ' Unlike the dialer, info and error pop-ups,
                                                                          ' campaign exceptions and login failures use
                                                                          ' ShowForm rather than ShowTopMostForm.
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
                                                                      If evt.State Then
                                                                          Form.InfoText.Text = Localizer.Localize("PowerDialerSuccess")
                                                                          Form.Text = Localizer.Localize("PowerDialerTestResult")
                                                                      Else
                                                                          ' Details are appended only on failure; a successful
                                                                          ' test shows the fixed success text alone.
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

                                                                      ' Both sides go through ToUpper with the current
                                                                      ' culture, so matching ignores case and stays
                                                                      ' consistent even where the culture's casing rules
                                                                      ' differ from invariant ones.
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
                                                                          Case "SyncRunning".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize("SyncRunning")
                                                                              Form.Text = Localizer.Localize("Synchronisation")

                                                                          ' The localizer key is the InfoType exactly as
                                                                          ' received, not the upper-cased form, so the
                                                                          ' sender's casing must match the resource key.
                                                                          Case "ErrorParsingMail".ToUpper, "ErrorMailSizeToBig".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.FormBorderStyle = FormBorderStyle.Sizable
                                                                          Case "GeneralMailFaxError".ToUpper
                                                                              Form.InfoText.Text = Localizer.Localize(evt.InfoType)
                                                                              Form.Text = Localizer.Localize(evt.InfoType)
                                                                          ' Unknown types show the raw InfoType as the
                                                                          ' message, under a generic localized title.
                                                                          Case Else
                                                                              Form.Text = Localizer.Localize("info")
                                                                              Form.InfoText.Text = evt.InfoType
                                                                      End Select
                                                                      ' Extra text is appended on its own line for every
                                                                      ' InfoType, including the fallback case.
                                                                      If Not String.IsNullOrEmpty(evt.InfoText) Then
                                                                          Form.InfoText.Text &= Environment.NewLine & evt.InfoText
                                                                      End If

                                                                      ShowTopMostForm(Form)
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
    ''' Handles ChatClosed from a chat window. The sender must be a ChatForm. The cast runs before
    ''' queuing, so any other sender throws on the calling thread.
    ''' </summary>
    Private Sub OnChatClosed(sender As Object)
        SyncLock OnAdminEventLockObject
            Dim agentID As Long = CType(sender, ChatForm).AgentID

            System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                              Try
                                                                  Dim form As ChatForm = CType(sender, ChatForm)
                                                                  Dim frm As ChatForm = Nothing
                                                                  ' The removed value is not needed, because the form
                                                                  ' to detach is the sender itself.
                                                                  Chat.ChatWindows.TryRemove(agentID, frm)
                                                                  API.Request_Agent_CloseChat(agentID)
                                                                  ' The handler is detached only after the server
                                                                  ' request. If Request_Agent_CloseChat throws, it
                                                                  ' stays attached.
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

    ''' <summary>
    ''' Clears one level of the navigation tree. The root's direct children stay, but lose their
    ''' tag, their view descriptions and their own children. The work runs on a thread-pool thread
    ''' and errors are only traced.
    ''' </summary>
    Private Sub BtnRefreshView_Click(sender As System.Object, e As System.EventArgs)
        Dim rootNode As ScopeNode = Me

        System.Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                          Try
                                                              ' Only each child's own collections are cleared,
                                                              ' never rootNode.Children, so this loop's
                                                              ' enumeration is not disturbed.
                                                              For Each parentnode As ScopeNode In rootNode.Children
                                                                  ResetNode(parentnode)
                                                                  parentnode.Tag = Nothing
                                                                  For Each vdesc As ViewDescription In parentnode.ViewDescriptions
                                                                      ' Tags are cleared before the descriptions are
                                                                      ' removed, so removed descriptions keep no reference
                                                                      ' to their former tag objects.
                                                                      vdesc.Tag = Nothing
                                                                  Next
                                                                  parentnode.ViewDescriptions.Clear()
                                                                  parentnode.Children.Clear()
                                                              Next
                                                          Catch ex As Exception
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
