' A user control for editing a list of regular-expression filters kept in a list box, with every
' caption taken from the localizer. The pattern box is checked as it is typed, and only a valid
' pattern enables the test box and Add. The test box turns coral when the test text does not match
' the current pattern. Clicking or selecting a list entry loads it into the pattern box, and
' dragging with Ctrl held reorders entries. Filters copies strings into and out of the list box,
' and ShowCascadedMatch shows a label holding FindCascadedMatch's result over the stored filters
' plus the pattern being edited.
Imports DevExpress.XtraEditors
Imports VellaTo.RegExParser
Imports wellevex.Localization
Public Class BannedNumbersControl
    Private Sub SetUI()
        FiltersGB.Text = Localizer.Localize("BannedNumbers")
        FiltersConfig.Text = Localizer.Localize("BannedNumberConfig")
        FilterLBL.Text = Localizer.Localize("RegularExpressionFilter")
        TestLBL.Text = Localizer.Localize("TestEntry")
        Add.Text = Localizer.Localize("Add")
        Remove.Text = Localizer.Localize("Delete")
    End Sub
    Public Sub New()

        ' This call is required by the Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetUI()
        ' Remove stays disabled until an entry is selected, and the cascaded-match label starts
        ' blank.
        Remove.Enabled = False
        TotalMatch.Text = String.Empty
    End Sub

    ''' <summary>
    ''' The label's own visibility holds this setting, with no separate field. The test handler also
    ''' reads it to decide whether to compute the cascaded match.
    ''' </summary>
    Public Property ShowCascadedMatch As Boolean
        Get
            Return TotalMatch.Visible
        End Get
        Set(value As Boolean)
            TotalMatch.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer so the list is not written into form code; assign it at run time.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Filters As List(Of String)
        Get
            ' Each get builds a new list, so changing the returned list leaves the list box
            ' untouched; assign the property back to apply changes.
            Dim ret As List(Of String) = New List(Of String)
            Dim LB As IEnumerator
            LB = FiltersLB.Items.GetEnumerator
            While LB.MoveNext = True
                Dim item As String = CType(LB.Current, String)
                ret.Add(item)
            End While
            Return ret
        End Get
        Set(value As List(Of String))
            ' Nothing clears the list box just as an empty list does.
            If value IsNot Nothing Then
                FiltersLB.Items.Clear()
                For Each item As String In value
                    FiltersLB.Items.Add(item)
                Next
            Else
                FiltersLB.Items.Clear()
            End If

        End Set
    End Property

    Private Sub FiltersLB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FiltersLB.SelectedIndexChanged
        ' Loading the selected pattern into the pattern box raises its change handler, which
        ' re-validates the pattern and re-runs the test.
        If FiltersLB.SelectedItems.Count > 0 Then
            Remove.Enabled = True
            RegularExpressionValue.Text = CType(FiltersLB.SelectedItem, String)
        Else
            RegularExpressionValue.Text = String.Empty
            Remove.Enabled = False
        End If
    End Sub

    Private Sub Add_Click(sender As Object, e As EventArgs) Handles Add.Click
        ' Add is enabled only while the pattern box holds a valid pattern. Duplicates are not
        ' checked, so the same pattern can be added twice.
        FiltersLB.Items.Add(RegularExpressionValue.Text)
        RegularExpressionValue.Text = String.Empty
    End Sub

    Private Sub Remove_Click(sender As Object, e As EventArgs) Handles Remove.Click
        XtraMessageBox.AllowCustomLookAndFeel = True
        ' The localized prompt's %BN% placeholder is replaced with the selected pattern.
        Dim res = XtraMessageBox.Show(Me.LookAndFeel.ActiveLookAndFeel, Localizer.Localize("DeleteFilterEntry").Replace("%BN%", CStr(FiltersLB.SelectedItem)), Localizer.Localize("Delete"), MessageBoxButtons.OKCancel)
        If res = DialogResult.OK Then
            FiltersLB.Items.Remove(FiltersLB.SelectedItem)
        End If
    End Sub

    Private Sub TestEntryValue_EditValueChanged(sender As Object, e As EventArgs) Handles TestEntryValue.EditValueChanged
        Try
            ' An exception from either helper lands in the Catch and also marks the test box
            ' coral.
            If RegExpressionMatches(TestEntryValue.Text, RegularExpressionValue.Text) Then
                TestEntryValue.ResetBackColor()
            Else
                TestEntryValue.BackColor = Color.Coral
            End If
            ' Runs over every stored filter, with the pattern being edited appended last if it is
            ' not empty. For example, two stored filters plus "^0" in the pattern box gives three
            ' expressions.
            If ShowCascadedMatch And Not String.IsNullOrEmpty(CStr(TestEntryValue.EditValue)) Then
                Dim expressions As New List(Of String)
                For Each exExpression In FiltersLB.Items
                    expressions.Add(CStr(exExpression))
                Next
                If Not String.IsNullOrEmpty(CStr(RegularExpressionValue.EditValue)) Then
                    expressions.Add(CStr(RegularExpressionValue.EditValue))
                End If
                TotalMatch.Text = FindCascadedMatch(CStr(TestEntryValue.EditValue), expressions)
            End If

        Catch ex As Exception
            TestEntryValue.BackColor = Color.Coral
        End Try

    End Sub

    Private Sub RegularExpressionValue_EditValueChanged(sender As Object, e As EventArgs) Handles RegularExpressionValue.EditValueChanged
        Try
            If IsRegExpression(RegularExpressionValue.Text) Then
                RegularExpressionValue.ResetBackColor()
                TestEntryValue.Enabled = True
                Add.Enabled = True
                ' Passing Nothing re-runs the test so its colour and the cascaded result follow
                ' the new pattern.
                TestEntryValue_EditValueChanged(Nothing, Nothing)
            Else
                RegularExpressionValue.BackColor = Color.Coral
                TestEntryValue.Enabled = False
                Add.Enabled = False
            End If
        Catch ex As Exception
            RegularExpressionValue.BackColor = Color.Coral
            TestEntryValue.Enabled = False
            Add.Enabled = False
        End Try
    End Sub

    Private Sub FiltersLB_MouseDown(sender As Object, e As MouseEventArgs) Handles FiltersLB.MouseDown
        Try
            If FiltersLB.SelectedItem Is Nothing Then Return
            RegularExpressionValue.EditValue = FiltersLB.SelectedItem
            ' Without Ctrl the click only loads the entry into the pattern box; any exception here
            ' is ignored.
            If Control.ModifierKeys = Keys.Control Then FiltersLB.DoDragDrop(FiltersLB.SelectedItem, DragDropEffects.Move)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FiltersLB_DragOver(sender As Object, e As DragEventArgs) Handles FiltersLB.DragOver
        Try
            ' Every drag over the list is accepted as a move so that the drop event fires.
            e.Effect = DragDropEffects.Move
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FiltersLB_DragDrop(sender As Object, e As DragEventArgs) Handles FiltersLB.DragDrop
        Try
            Dim p As Point = FiltersLB.PointToClient(New Point(e.X, e.Y))
            Dim newIndex As Integer = FiltersLB.IndexFromPoint(p)
            ' A drop below the last item returns -1 and is mapped to the last index. With four
            ' items that gives 3, and after the removal Insert(3) puts the item at the end. The
            ' index is taken before removal, so dragging A onto C in A,B,C,D gives B,C,A,D.
            If newIndex < 0 Then
                newIndex = FiltersLB.Items.Count - 1
            End If
            Dim data = e.Data.GetData(GetType(String))
            FiltersLB.Items.Remove(data)
            FiltersLB.Items.Insert(newIndex, data)
        Catch ex As Exception

        End Try
    End Sub

End Class
