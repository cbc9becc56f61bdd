' Applies a permission level to a tree of controls, starting from one control and recursing into
' its children so one call on a form or container reaches nested controls. Exact-type checks
' choose one of four actions: set Enabled and Visible, set ComboBoxEdit ReadOnly, pass the state
' through a container unchanged, or leave the control alone. Each handled control is then
' refreshed, and any exception is traced and swallowed.
Imports VellaTo.Permissions.Base
Imports PermissionUI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports CCAdministrationShared.SharedFunctions

Public Module CTRHelpers

    ''' <summary>
    ''' Full enables and shows, Read shows disabled, None hides. Child controls get the same state
    ''' recursively.
    ''' </summary>
    Public Sub SetControlState(ByVal Control As Control, ByVal State As Permission)
        Try

            ' A null control is ignored, so it is neither refreshed nor traced.
            If Control Is Nothing Then Return

            ' Exact type checks, except direct XtraForm subclasses. Listed types other than
            ' ComboBoxEdit are left unchanged; of these only tab pages, tab controls, group controls
            ' and forms pass the state on to their children. Subclasses of listed types take this
            ' branch.
            If Not Control.GetType Is GetType(XtraTabPage) And _
               Not Control.GetType Is GetType(XtraTabControl) And _
               Not Control.GetType Is GetType(GroupControl) And _
               Not Control.GetType Is GetType(XtraForm) And _
               Not Control.GetType Is GetType(ComboBoxEdit) And _
               Not Control.GetType Is GetType(HScrollBar) And _
               Not Control.GetType Is GetType(VScrollBar) And _
               Not Control.GetType Is GetType(PermissionUI.GeneralPermissions) And _
               Not Control.GetType Is GetType(PermissionUI.ACDPermissions) And _
               Not Control.GetType Is GetType(PermissionUI.CampaignPermissions) And _
               Not Control.GetType.BaseType Is GetType(XtraForm) Then

                ' A State other than Full, Read or None changes neither flag, but the children
                ' below are still visited with it.
                Select Case State
                    Case Permission.Full
                        Control.Enabled = True
                        Control.Visible = True
                    Case Permission.Read
                        Control.Enabled = False
                        Control.Visible = True
                    Case Permission.None
                        Control.Enabled = False
                        Control.Visible = False
                End Select

                ' Recursion runs for every state, so None on a panel also disables and hides each
                ' descendant, and a later Full call re-enables them all the same way.
                For Each ctr As Control In Control.Controls
                    SetControlState(ctr, State)
                Next

            ElseIf TypeOf Control Is ComboBoxEdit Then

                ' ReadOnly replaces Enabled here, and the combo's own child controls are not
                ' visited.
                Select Case State
                    Case Permission.Full
                        DirectCast(Control, ComboBoxEdit).ReadOnly = False
                        DirectCast(Control, ComboBoxEdit).Visible = True
                    Case Permission.Read
                        DirectCast(Control, ComboBoxEdit).ReadOnly = True
                        DirectCast(Control, ComboBoxEdit).Visible = True
                    Case Permission.None
                        DirectCast(Control, ComboBoxEdit).ReadOnly = True
                        DirectCast(Control, ComboBoxEdit).Visible = False
                End Select

            ElseIf TypeOf Control Is XtraTabPage Or TypeOf Control Is XtraTabControl Or TypeOf Control Is GroupControl Or TypeOf Control Is XtraForm Then

                ' The container keeps its own Enabled and Visible flags, so a tab page or form
                ' stays visible and usable while only its contents follow the state.
                For Each ctr As Control In Control.Controls
                    SetControlState(ctr, State)
                Next

            End If

            Control.Refresh()

        Catch ex As Exception
            ' Each recursive call has its own Try, so a failure in one child skips only that
            ' child's subtree and its siblings are still processed.
            AdminTrace.Error(ex)
        End Try
    End Sub

End Module
