' A button that stands for one soft-phone line: its image follows the line's channel state, a left
' click takes the obvious next step for that state, and a context menu offers the same actions by
' name. State changes from the bound ClientLine drive both the icon and the menu. A line that goes
' inactive is dropped, so later hook-off requests go to the agent API's PhoneManager instead.
' Transfers are not carried out here; the menu only raises TransferInvoked for the owner to
' handle.
Imports wellevex
Imports wellevex.Tracing
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports VellaTo
Imports DevExpress.XtraEditors

Public Class SoftPhoneLineControl
    Inherits SimpleButton

    Public Property IsSelected As Boolean = False
    ''' <summary>
    ''' Raised when the Transfer menu item is clicked. The handler decides which lines to join,
    ''' because this control only knows that an active and a held line existed when its menu was
    ''' built.
    ''' </summary>
    Public Event TransferInvoked As EventHandler

    ''' <summary>
    ''' Writes to the line trace facility, and every exception caught in this class is logged here.
    ''' </summary>
    Private Trace As New Trace(TraceFacilities.LineTraceFacility, TraceSwitches.LineTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' Needed when no line is bound, both to start a new call and to ask whether another line is
    ''' active or on hold.
    ''' </summary>
    Private API As Agent.AgentAPI

    Private WithEvents _ClientLine As Agent.ClientLine
    ''' <summary>
    ''' Assigning Nothing is ignored, so this property cannot unbind a line; only an Inactive state
    ''' event clears the field. A new line's menu is built from its current Linestate right away,
    ''' but the icon waits for the line's next state change.
    ''' </summary>
    Public Property ClientLine As Agent.ClientLine
        Set(value As Agent.ClientLine)
            If value IsNot Nothing Then
                _ClientLine = value
                MakeLineMenu(ClientLine.Linestate)
            End If
        End Set
        Get
            Return Me._ClientLine
        End Get
    End Property

    ''' <summary>
    ''' One menu instance is emptied and refilled on each rebuild rather than replaced.
    ''' </summary>
    Private WithEvents LineContextMenu As New ContextMenu

    ''' <summary>
    ''' The API is stored for fallback hook-off and transfer checks; the line itself is bound later
    ''' through ClientLine.
    ''' </summary>
    Sub New(ByVal LineNumber As String, ByVal API As Agent.AgentAPI)


        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.API = API
    End Sub

    Private Sub UpdateIcon(ByVal LineState As ChannelState)
        ' The image is set through InvokeIfRequired, so this works from whichever thread raised
        ' the state event. A failed icon lookup is traced and leaves the previous image in place.
        Me.InvokeIfRequired(Sub()
                                Try
                                    Me.Image = FormHelper.IconsManager.GetImage(ChannelType.PhoneCall, LineState, IconManager.IconSize.Small)
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    Private Sub ClientLine_StateChanged(ByVal sender As Object, ByVal e As VellaTo.LineStateChangedEventArgs) Handles _ClientLine.StateChanged
        Try
            ' The icon and menu are rebuilt only on a real change, so repeated reports of the same
            ' state cost nothing.
            If e.PreviousState <> e.State Then
                UpdateIcon(e.State)
                MakeLineMenu(e.State)
            End If

            ' Dropping an inactive line makes later clicks and the Hook off item start a call
            ' through PhoneManager instead of reusing this line. The menu built just above for
            ' Inactive still applies.
            If e.State = ChannelState.Inactive Then
                _ClientLine = Nothing
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click on a bound line moves it one step. Inactive or Calling hooks off, Active is put
    ''' on hold, OnHold is resumed, and Dialing, Ringing, HookOffInternal or Knocking hang up. Other
    ''' mouse buttons do nothing in that case. With no line bound, any button release starts a new
    ''' call through PhoneManager.
    ''' </summary>
    Private Sub SoftPhoneLineControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If ClientLine IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Select Case ClientLine.Linestate
                    Case ChannelState.Inactive
                        ClientLine.HookOffLine()
                    Case ChannelState.OnHold
                        ClientLine.ActivateLine()
                    Case ChannelState.Dialing, ChannelState.Ringing, ChannelState.HookOffInternal
                        ClientLine.HookOnLine()
                    Case ChannelState.Active
                        ClientLine.HoldLine()
                    Case ChannelState.Knocking : ClientLine.HookOnLine()
                    Case ChannelState.Calling
                        ClientLine.HookOffLine()
                End Select
            End If
        Else
            API.PhoneManager.HookOffLine()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the context menu for the given state on the UI thread. Each item's Tag is the key
    ''' that CM_Click dispatches on, and the captions come from the localizer.
    ''' </summary>
    Private Sub MakeLineMenu(ByVal LineState As ChannelState)
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        LineContextMenu.MenuItems.Clear()

                                        ' States without a case, such as HookOffInternal, leave
                                        ' the menu empty.
                                        Select Case LineState
                                            Case ChannelState.Inactive
                                                Dim M1 As New MenuItem(wellevex.Localization.Localizer.Localize("HookOff"))
                                                M1.Tag = "HOOKOFF"
                                                With M1
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(M1)

                                            Case ChannelState.Ringing, ChannelState.Dialing
                                                Dim M2 As New MenuItem(wellevex.Localization.Localizer.Localize("HookOn"))
                                                M2.Tag = "HOOKON"
                                                With M2
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(M2)

                                            Case ChannelState.Active
                                                Dim MHookON As New MenuItem(wellevex.Localization.Localizer.Localize("HookOn"))
                                                MHookON.Tag = "HOOKON"
                                                With MHookON
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(MHookON)

                                                Dim MHOLD As New MenuItem(wellevex.Localization.Localizer.Localize("Hold"))
                                                MHOLD.Tag = "HOLD"
                                                With MHOLD
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(MHOLD)

                                                ' Transfer is offered only when the opposite state
                                                ' exists: an active line needs a held line, and a
                                                ' held line needs an active one. This is checked only
                                                ' when this line's own state changes. A later change
                                                ' on another line does not update this menu.
                                                If API.PhoneManager.HasLineInState(ChannelState.OnHold) Then
                                                    Dim MHOLDTransfer As New MenuItem(wellevex.Localization.Localizer.Localize("Transfer"))
                                                    MHOLDTransfer.Tag = "TRANSFER"
                                                    With MHOLDTransfer
                                                        AddHandler .Click, AddressOf CM_Click
                                                    End With
                                                    LineContextMenu.MenuItems.Add(MHOLDTransfer)
                                                End If

                                            Case ChannelState.Calling
                                                Dim M5 As New MenuItem(wellevex.Localization.Localizer.Localize("HookOff"))
                                                M5.Tag = "HOOKOFF"
                                                With M5
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(M5)

                                            Case ChannelState.OnHold
                                                Dim MHookON As New MenuItem(wellevex.Localization.Localizer.Localize("Activate"))
                                                MHookON.Tag = "ACTIVATE"
                                                With MHookON
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(MHookON)

                                                If API.PhoneManager.HasLineInState(ChannelState.Active) Then
                                                    Dim MHOLDTransfer As New MenuItem(wellevex.Localization.Localizer.Localize("Transfer"))
                                                    MHOLDTransfer.Tag = "TRANSFER"
                                                    With MHOLDTransfer
                                                        AddHandler .Click, AddressOf CM_Click
                                                    End With
                                                    LineContextMenu.MenuItems.Add(MHOLDTransfer)
                                                End If

                                            Case ChannelState.Knocking
                                                Dim M7 As New MenuItem(wellevex.Localization.Localizer.Localize("HookOn"))
                                                M7.Tag = "HOOKON"
                                                With M7
                                                    AddHandler .Click, AddressOf CM_Click
                                                End With
                                                LineContextMenu.MenuItems.Add(M7)
                                        End Select

                                        ' The menu is assigned after it is filled, so the button
                                        ' shows the menu just built; for an unlisted state, that
                                        ' is an empty menu.
                                        Me.ContextMenu = LineContextMenu
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub CM_Click(sender As Object, e As EventArgs)
        Try
            ' Dispatches on the item's Tag in upper case, so the tags set in MakeLineMenu match
            ' whatever their case.
            Select Case CType(DirectCast(sender, MenuItem).Tag, String).ToUpper
                Case "HOOKOFF"
                    ' Hook off is also offered for Inactive, when the line may already have been
                    ' dropped, so it falls back to starting a call through PhoneManager.
                    If ClientLine IsNot Nothing Then
                        ClientLine.HookOffLine()
                    Else
                        API.PhoneManager.HookOffLine()
                    End If
                ' These actions use the bound line directly. If it has been dropped, the resulting
                ' exception is caught and traced below, and nothing else happens.
                Case "HOOKON" : ClientLine.HookOnLine()
                Case "HOLD" : ClientLine.HoldLine()
                Case "ACTIVATE" : ClientLine.ActivateLine()
                Case "TRANSFER" : RaiseEvent TransferInvoked(Me, New EventArgs)
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
