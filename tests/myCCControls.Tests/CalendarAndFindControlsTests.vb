Public Class CalendarAndFindControlsTests
    <Fact>
    Public Sub ASenderListWithAWildcardCanBeSearched()
        Using find As New myCCControls.FindControl()
            Dim senders = CType(find.Controls.Find("SenderTextEdit", True).Single(), DevExpress.XtraEditors.TextEdit)
            Dim button = find.Controls.Find("BTN_Find", True).Single()
            ' Each sender is checked on its own: a wildcard ends its own name, not the list.
            senders.Text = "Miller%,Smith"
            Validate(senders)
            Assert.Equal("", senders.ErrorText)
            Assert.True(button.Enabled)
            senders.Text = "Smith,ab%"
            Validate(senders)
            Assert.False(button.Enabled)
            ' A trailing * is taken as %.
            senders.Text = "Smith,Mill*"
            Validate(senders)
            Assert.Equal("Smith,Mill%", senders.Text)
            Assert.True(button.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyItemsDraggedFromTheOtherListMove()
        Using pair As New myCCControls.DragDropListPairControl(Of String)()
            Dim available = CType(pair.Controls.Find("AvailableElements", True).Single(), DevExpress.XtraEditors.ListBoxControl)
            Dim selected = CType(pair.Controls.Find("SelectedElements", True).Single(), DevExpress.XtraEditors.ListBoxControl)
            available.Items.AddRange({"Anna", "Bert", "Carl"})
            selected.Items.AddRange({"Dora"})
            available.ClearSelected()
            available.SetSelected(1, True)
            ' Dora dragged within her own list and dropped back on it: Bert, selected on the other side, stays.
            Drop(selected, selected)
            Assert.Equal({"Anna", "Bert", "Carl"}, available.Items.Cast(Of String)())
            Assert.Equal({"Dora"}, selected.Items.Cast(Of String)())
            ' Bert dragged over moves alone.
            Drop(available, selected)
            Assert.Equal({"Anna", "Carl"}, available.Items.Cast(Of String)())
            Assert.Equal({"Bert", "Dora"}, selected.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub AKeyPickedWhileNoneIsConfiguredIsStored()
        Dim config As New VellaTo.HotKeys.HotKeyConfiguration With {.ConfiguredHotKeys = Nothing}
        Using manager As New myCCControls.HotKeyManagerControl()
            manager.HotkeyDefinition = config
            Dim combo = AllControls(manager).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First(Function(c) TypeOf c.Tag Is VellaTo.HotKeys.AvailableHotKeys)
            combo.SelectedItem = Keys.K
            Assert.Equal(CInt(Keys.K), config.ConfiguredHotKeys(CType(combo.Tag, VellaTo.HotKeys.AvailableHotKeys)))
        End Using
    End Sub

    <Fact>
    Public Sub ANewHolidayListsEverySkill()
        Dim api As New wellevex.Client.ClientAPI()
        api.Skills.TryAdd(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = 1, .Name = "Sales"})
        api.Skills.TryAdd(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = 2, .Name = "Support"})
        Using settings As New myCCControls.HolidaySettingsControl(api, Nothing)
            Dim grid = CType(settings.Controls.Find("TextTemplatesGrid", True).Single(), DevExpress.XtraGrid.GridControl)
            Assert.Equal(2, CType(grid.DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    Private Shared Sub Validate(edit As Control)
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(edit, {New System.ComponentModel.CancelEventArgs()})
    End Sub

    Private Shared Sub Drop(source As Control, target As Control)
        Dim args As New DragEventArgs(New DataObject(source), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Class
