' Root MMC scope node for the server list. The constructor sets its name and icons and adds one
' localized "connect" action to the actions pane. Choosing an action shows the NewServer dialog
' through SnapIn.InvokeIfRequired. When that dialog is confirmed with a non-empty name, the server
' is added and the ServerAdded event is raised. Exceptions are logged rather than rethrown, and
' the base OnAction always runs last.
Imports Microsoft.ManagementConsole
Imports CCAdministrationShared.SharedFunctions
Imports CCAdministrationSnapin.SnapInExtensions
Imports DevExpress.XtraEditors
Imports wellevex.Localization.Localizer

' <summary>
' Topnode
' </summary>
Public Class TopNode
    Inherits ScopeNode

    Public Sub New()
        Try
            DisplayName = "myContactCenter Servers"
            ImageIndex = _
                SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Server,
                                                        IconManager.ElementSelectionState.Selected)
            SelectedImageIndex =
                SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Server,
                                                        IconManager.ElementSelectionState.Unselected)

            'Definiert die zur Verfügung stehenden Server Actions
            Dim apiServerMenuItem = New Action With {.DisplayName = Localize("ConnectToServer")}
            ActionsPaneItems.Add(apiServerMenuItem)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ' <summary>
    ' OnAction
    ' </summary>
    ' <param name="action">The action.</param>
    ' <param name="status">The status.</param>
    Protected Overrides Sub OnAction(action As Microsoft.ManagementConsole.Action, status As AsyncStatus)
        ' The action argument is never inspected, so any action that reaches this node opens the
        ' same dialog.
        Try
            Dim newServer As New NewServer()
            SnapIn.InvokeIfRequired(Sub()
                                        Try
                                            If ShowDialog(newServer) = DialogResult.OK Then
                                                ' Length is used as a Boolean: 0 skips the add and
                                                ' any other length passes, so a name of three spaces
                                                ' would still be added.
                                                If newServer.ServerNameValue.Text.Length Then
                                                    AddServer(newServer.ServerNameValue.Text)

                                                    ' Reached only when AddServer returns without
                                                    ' throwing; otherwise the exception is logged and no
                                                    ' event is raised.
                                                    MCCEventing.Raise_ServerAdded(newServer.ServerNameValue.Text)
                                                End If
                                            End If
                                        Catch ex As Exception
                                            AdminTrace.Error(ex)
                                        End Try
                                    End Sub)

            ' Runs once the invoke call returns, whether the dialog was confirmed or cancelled.
            newServer.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' Sits in Finally so the base handler still receives action and status even when
            ' creating or showing the dialog throws.
            MyBase.OnAction(action, status)
        End Try
    End Sub

End Class
