' Shows one switchboard target for a skill as a clickable label with a channel icon, and raises
' TransferClicked with the skill, language, target link and conversation GUID. Setting
' Conversation rebuilds the language context menu and the icon from the current Open flag and
' Languages dictionary, so those two must be set first. A left click transfers to the first
' dictionary entry's target when the conversation's language is present. A menu click transfers to
' the chosen language's target, and SwitchBoardItemEventArgs carries the transfer data.
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Imports VellaTo.SwyxWareRelated

Class SwitchBoardItemControl : Inherits DevExpress.XtraEditors.XtraUserControl

    Public Event TransferClicked(sender As SwitchBoardItemControl, e As SwitchBoardItemEventArgs)
    Public Property TargetLink As String
    Private _Conversation As Struct_Conversation
    Private _Languages As Dictionary(Of Struct_Language, String)
    Private WithEvents Context As New ContextMenuStrip
    Private _Skill As Struct_Skill
    Private _Open As Boolean

    Property Conversation As Struct_Conversation
        Get
            Return _Conversation
        End Get
        Set(ByVal value As Struct_Conversation)
            _Conversation = value
            ' The menu is rebuilt on every assignment, and items are keyed by language name, so
            ' two languages with the same name yield one item.
            Context.Items.Clear()
            If _Open Then
                For Each Lang In _Languages.Keys
                    If Not Context.Items.ContainsKey(Lang.Name) Then Context.Items.Add(Lang.Name).Name = Lang.Name
                Next
                Target.ContextMenuStrip = Context
            End If

            SetSwitchBoardItems()
        End Set
    End Property

    Property Languages As Dictionary(Of Struct_Language, String)
        Get
            Return _Languages
        End Get
        Set(value As Dictionary(Of Struct_Language, String))
            _Languages = value
        End Set
    End Property

    Property Skill As Struct_Skill
        Get
            Return _Skill
        End Get
        Set(value As Struct_Skill)
            _Skill = value

            ' The label update goes through InvokeIfRequired, and any exception is logged instead
            ' of escaping the setter.
            Me.InvokeIfRequired(Sub()
                                    Try
                                        Target.Text = _Skill.Name
                                    Catch ex As Exception
                                        ControlsTrace.Trace.Error(ex)
                                    End Try
                                End Sub)

        End Set
    End Property

    Property Open As Boolean
        Get
            Return _Open
        End Get
        Set(value As Boolean)
            _Open = value
        End Set
    End Property


    Private Sub Target_Click(sender As Object, e As MouseEventArgs) Handles Target.MouseClick

        If ContactLanguage() And _Open Then

            If e.Button = MouseButtons.Left Then
                ' A left click sends no language and uses the value of the first dictionary entry
                ' as the target, whichever language matched.
                RaiseEvent TransferClicked(Me, New SwitchBoardItemEventArgs With {.Skill = Skill, .Language = Nothing, .Target = _Languages.FirstOrDefault.Value, .GUID = Conversation.GUID})
            End If

        End If

    End Sub
    Private Sub SetSwitchBoardItems()

        If Conversation IsNot Nothing Then

            ' Icon state: open with the conversation's language known shows WaitingForDisconnect,
            ' open without it shows Inactive, and closed shows NoErreichbar_Ziel.
            If _Open Then
                If ContactLanguage() Then
                    Icon.Image = FormHelper.IconsManager.GetImage(Conversation.ChannelType, ChannelState.WaitingForDisconnect, IconManager.IconSize.Small)
                Else
                    Icon.Image = FormHelper.IconsManager.GetImage(Conversation.ChannelType, ChannelState.Inactive, IconManager.IconSize.Small)
                End If
            Else
                Icon.Image = FormHelper.IconsManager.GetImage(Conversation.ChannelType, ChannelState.NoErreichbar_Ziel, IconManager.IconSize.Small)
            End If
        End If
    End Sub


    Private Function ContactLanguage() As Boolean
        Try
            ' Any failure, such as Languages not yet set, counts as no matching language.
            If _Languages.ContainsKey(Conversation.Language) Then Return True Else Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


    Private Sub Context_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles Context.ItemClicked
        Try
            ' Items are matched by display text against language names, so the first language with
            ' that name wins; errors are swallowed and no event is raised.
            For Each Lang In Languages
                If Lang.Key.Name = e.ClickedItem.Text Then
                    RaiseEvent TransferClicked(Me, New SwitchBoardItemEventArgs With {.Skill = Skill, .Language = Lang.Key, .Target = Lang.Value, .GUID = Conversation.GUID})
                    Exit Sub
                End If
            Next
        Catch
        End Try
    End Sub

End Class

Public Class SwitchBoardItemEventArgs
    Public GUID As String
    Public Skill As Struct_Skill
    Public Language As Struct_Language
    Public Target As String
End Class
