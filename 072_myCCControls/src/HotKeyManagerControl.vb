' Editor control that lays out a HotKeyConfiguration as input controls and writes every user
' change straight back into that same object. Assigning HotkeyDefinition rebuilds the whole
' layout: an on/off check box, a modifier combo and one letter combo for each AvailableHotKeys
' value. Each editor's handler updates the configuration and then raises DataChanged so the host
' can react. The private read-only properties forward to HotkeyDefinition, so it must be set
' before the view is built or any handler runs.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports VellaTo
Imports wellevex.Localization
Imports AvailableHotKeys = VellaTo.HotKeys.AvailableHotKeys
Imports HotKeyConfiguration = VellaTo.HotKeys.HotKeyConfiguration
Imports MODKEY = VellaTo.HotKeys.MODKEY
Imports System.Collections.Generic

Public Class HotKeyManagerControl
    Inherits XtraUserControl

#Region "Events"

    ''' <summary>
    ''' Shadows any inherited member of the same name. It is raised after every edit and passes
    ''' along the editor's own EventArgs.
    ''' </summary>
    Public Shadows Event DataChanged As EventHandler

#End Region

#Region "Properties"

    Private ReadOnly Property HotkeysActive As Boolean
        Get
            Return HotkeyDefinition.HotkeysActive
        End Get
    End Property

    Private ReadOnly Property ModifierKey As MODKEY
        Get
            Return HotkeyDefinition.ModifierKey
        End Get
    End Property

    ''' <summary>
    ''' Returns the configuration's own dictionary, so Add and Remove through it change the
    ''' configuration directly. Each entry maps an action to an integer Keys code.
    ''' </summary>
    Private ReadOnly Property HotKeys As Dictionary(Of AvailableHotKeys, Integer)
        Get
            Return HotkeyDefinition.ConfiguredHotKeys
        End Get
    End Property

    ''' <summary>
    ''' Kept out of designer serialization, so the designer never writes the configuration into form
    ''' initialization code.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overridable Property HotkeyDefinition As HotKeyConfiguration
        Get
            Return _HotkeyDefinition
        End Get
        Set(value As HotKeyConfiguration)
            _HotkeyDefinition = value
            ' Runs on every assignment, so replacing the configuration throws away all previously
            ' created editors.
            MakeHotkeyView()
        End Set
    End Property

    Private _HotkeyDefinition As HotKeyConfiguration

#End Region

#Region "Sub and Functions"

    Private Sub MakeHotkeyView()
        ' Marshals the rebuild onto the UI thread when the setter is called from another thread.
        Me.InvokeIfRequired(
            Sub()
                Dim disabledKey As Keys
                Dim IsOn As CheckEdit
                Try
                    SuspendLayout()
                    LayoutControl1.SuspendLayout()
                    ' Clears the old rows first, so repeated assignments do not stack duplicate
                    ' rows.
                    LayoutControl1.Clear()

                    ' Keys.Subtract is not among the A–Z items offered by CreatHotkeyCombo. It is
                    ' the starting selection for actions that have no entry in the dictionary.
                    disabledKey = Keys.Subtract
                    IsOn = New CheckEdit With {
                        .Checked = HotkeysActive,
                        .Text = String.Empty
                    }
                    AddHandler IsOn.CheckedChanged, AddressOf HotKeyActiveChanged
                    LayoutControl1.AddItem(Localizer.Localize("HotKeysON"), IsOn)

                    LayoutControl1.AddItem(Localizer.Localize("HotKeyModifierLBL"), CreatModofierkeyCombo(ModifierKey))

                    ' One row per enum value, in the order Enum.GetValues returns them, which is
                    ' ascending by underlying value.
                    For Each Value As AvailableHotKeys In [Enum].GetValues(GetType(AvailableHotKeys))
                        If HotKeys IsNot Nothing AndAlso HotKeys.ContainsKey(Value) Then
                            LayoutControl1.AddItem(Localizer.Localize(Value), CreatHotkeyCombo(CType(HotKeys(Value), Keys), Value))
                        Else
                            LayoutControl1.AddItem(Localizer.Localize(Value), CreatHotkeyCombo(disabledKey, Value))
                        End If
                    Next
                    ' The trailing empty space item takes up the leftover room below the rows.
                    LayoutControl1.AddItem(New DevExpress.XtraLayout.EmptySpaceItem)
                Catch ex As Exception
                    Trace.Error(ex)
                Finally
                    ' The Finally block makes sure layout resumes even if building a row throws.
                    LayoutControl1.ResumeLayout()
                    ResumeLayout()
                End Try
            End Sub)
    End Sub

    Private Function CreatModofierkeyCombo(SelectedKey As MODKEY) As ComboBoxEdit
        Dim tmpItem As New ComboBoxEdit
        For Each Value As MODKEY In [Enum].GetValues(GetType(MODKEY))
            tmpItem.Properties.Items.Add(Value)
        Next
        ' The selection is set before the handler is attached, so filling the combo neither writes
        ' back nor raises DataChanged.
        tmpItem.SelectedItem = SelectedKey
        AddHandler tmpItem.SelectedValueChanged, AddressOf ModifierKeyChanged
        Return tmpItem
    End Function

    Private Function CreatHotkeyCombo(SelectedKey As Keys, Tag As AvailableHotKeys) As ComboBoxEdit
        Dim tmpItem As New ComboBoxEdit With {.Tag = Tag}
        With tmpItem
            For Each Value As Keys In [Enum].GetValues(GetType(Keys))
                ' Values 65–90 are Keys.A through Keys.Z, so only letter keys are offered.
                If Value >= 65 AndAlso Value <= 90 Then
                    .Properties.Items.Add(Value)
                End If
            Next
            ' The "-" string entry means no key. Choosing it removes the action's mapping in
            ' HotKeyChanged.
            .Properties.Items.Add("-")
            .SelectedItem = SelectedKey
            ' Blocks typing, so only listed items can be chosen.
            .Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            AddHandler .SelectedValueChanged, AddressOf HotKeyChanged
        End With
        Return tmpItem
    End Function

    Private Sub HotKeyChanged(sender As Object, e As EventArgs)
        With DirectCast(sender, ComboBoxEdit)
            ' The action this combo edits was stored in Tag when the combo was created.
            Dim CurKey As AvailableHotKeys = CType(.Tag, AvailableHotKeys)
            ' Creates the dictionary on first use if the configuration has none. HotKeys then
            ' returns this new instance.
            If HotKeys Is Nothing Then HotkeyDefinition.ConfiguredHotKeys = New Dictionary(Of AvailableHotKeys, Integer)
            ' A Keys item is stored as its integer code, for example Keys.A as 65. The "-" string
            ' is not a Keys value, so it takes the Else branch and deletes the entry.
            If .SelectedItem.GetType() Is GetType(Keys) Then
                If HotKeys.ContainsKey(CurKey) Then
                    HotKeys(CurKey) = CInt(.SelectedItem)
                Else
                    HotKeys.Add(CurKey, CInt(.SelectedItem))
                End If
            Else
                If HotKeys.ContainsKey(CurKey) Then
                    HotKeys.Remove(CurKey)
                End If
            End If
            RaiseEvent DataChanged(Me, e)
        End With
    End Sub

    Private Sub ModifierKeyChanged(sender As Object, e As EventArgs)
        With DirectCast(sender, ComboBoxEdit)
            ' The combo contains only MODKEY values, so this cast matches every item in its list.
            HotkeyDefinition.ModifierKey = CType(.SelectedItem, MODKEY)
            RaiseEvent DataChanged(Me, e)
        End With
    End Sub

    Private Sub HotKeyActiveChanged(sender As Object, e As EventArgs)
        With DirectCast(sender, CheckEdit)
            HotkeyDefinition.HotkeysActive = .Checked
            RaiseEvent DataChanged(Me, e)
        End With
    End Sub

#End Region

End Class
