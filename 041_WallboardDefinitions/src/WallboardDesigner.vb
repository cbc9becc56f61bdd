' Edits one wallboard configuration in a dialog. Assign Displays first to fill the display list,
' then Configuration, which copies the record into the editors and selects listed displays by ID.
' Saving writes the editor values back into the same configuration object, joins the selected
' display IDs into a comma-separated string, raises OnSave and closes with OK. The Permission
' setter walks the control tree to enable, disable or hide controls, keeping Cancel enabled when
' access is reduced. Exceptions throughout are caught and dropped without feedback.
Imports VellaTo


Public Class WallboardDesigner


    Private m_Configuration As Struct_WallboardConfiguration
    Private m_Displays As KeyedCollection(Of Struct_WallboardDisplayConfiguration)
    Private IsNew As Boolean = True
    Public Event OnSave(sender As WallboardDesigner)
    ''' <summary>
    ''' Defaults to Full so a form opened without setting Permission stays editable; only the
    ''' property setter applies control states, not this initializer.
    ''' </summary>
    Private _Permission As New VellaTo.Permissions.Permission With {.Permission = VellaTo.Permissions.Base.Permission.Full}

    Public Property Permission As VellaTo.Permissions.Permission
        Get
            Return _Permission
        End Get
        Set(value As VellaTo.Permissions.Permission)
            _Permission = value
            Try
                If Permission = VellaTo.Permissions.Base.Permission.Full Then
                    SetControlState(Me, VellaTo.Permissions.Base.Permission.Full)
                ElseIf Permission = VellaTo.Permissions.Base.Permission.Read Then
                    SetControlState(Me, VellaTo.Permissions.Base.Permission.Read)
                    ' Runs after the whole-form pass, which has just disabled Cancel as well, so
                    ' the order matters for Cancel to end enabled.
                    SetControlState(BTNCancel, VellaTo.Permissions.Base.Permission.Full)
                Else
                    SetControlState(Me, VellaTo.Permissions.Base.Permission.None)
                    SetControlState(BTNCancel, VellaTo.Permissions.Base.Permission.Full)
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Sub SetControlState(Control As Control, State As VellaTo.Permissions.Base.Permission)
        Try

            ' Only exact type matches are skipped, plus direct subclasses of XtraForm; tab pages,
            ' group boxes, scroll bars and forms keep their state while their children are still
            ' visited below.
            If Control.GetType IsNot GetType(DevExpress.XtraTab.XtraTabPage) And
                Control.GetType IsNot GetType(DevExpress.XtraTab.XtraTabControl) And
                Control.GetType IsNot GetType(DevExpress.XtraEditors.GroupControl) And
                Control.GetType IsNot GetType(DevExpress.XtraEditors.XtraForm) And
                Control.GetType IsNot GetType(DevExpress.XtraEditors.HScrollBar) And
                Control.GetType IsNot GetType(DevExpress.XtraEditors.VScrollBar) And
                Control.GetType.BaseType IsNot GetType(DevExpress.XtraEditors.XtraForm) Then

                ' Full only sets Enabled, so a control hidden by an earlier None stays hidden.
                Select Case State
                    Case VellaTo.Permissions.Base.Permission.Full
                        Control.Enabled = True
                    Case VellaTo.Permissions.Base.Permission.Read
                        Control.Enabled = False
                    Case VellaTo.Permissions.Base.Permission.None
                        Control.Enabled = False
                        Control.Visible = False
                End Select
            End If

            ' Recursion reaches every descendant, including children of the skipped container
            ' types.
            For Each Item As Control In Control.Controls
                SetControlState(Item, State)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Property Displays As KeyedCollection(Of Struct_WallboardDisplayConfiguration)
        Get
            Return m_Displays
        End Get
        Set(value As KeyedCollection(Of Struct_WallboardDisplayConfiguration))
            m_Displays = value
            Try
                ' Items are appended without clearing the list; the Configuration setter selects
                ' by walking these items, so they must be present before it runs.
                For Each Display As Struct_WallboardDisplayConfiguration In Displays.Values
                    Try
                        DisplaysValue.Items.Add(Display)
                    Catch ex As Exception

                    End Try

                Next
            Catch ex As Exception

            End Try
        End Set
    End Property

    Property Configuration As Struct_WallboardConfiguration
        Get
            Return m_Configuration
        End Get
        Set(value As Struct_WallboardConfiguration)
            Try
                ' A Nothing value is replaced by a fresh empty configuration so Save still has an
                ' object to fill.
                IsNew = (value Is Nothing)
                m_Configuration = value
                If m_Configuration Is Nothing Then

                    m_Configuration = New Struct_WallboardConfiguration
                Else
                    With Configuration
                        ' Kept in the private ID field so Save can write it back.
                        ID = .ID
                        PCsValue.Text = .PCs
                        NameValue.Text = .Name
                        DescriptionValue.Text = .Description
                        FullScreenCheckEdit.Checked = .Fullscreen
                        ' A default CycleTime leaves the editor's current value untouched.
                        If .CycleTime <> Nothing Then
                            CycleTimeValue.EditTimeSpan = .CycleTime
                        End If

                        ' Tracks the position in DisplaysValue.Items so SetSelected targets the
                        ' same row as the loop variable.
                        Dim Index As Integer = 0
                        For Each Display As Struct_WallboardDisplayConfiguration In DisplaysValue.Items


                            If .Displays IsNot Nothing Then
                                ' Matches whole tokens: with Displays "3,12", display 12 is
                                ' selected but display 1 is not. If Displays is Nothing, the
                                ' existing selection is left as it is.
                                If .Displays.Split(",").Contains(Display.ID.ToString) Then

                                    DisplaysValue.SetSelected(Index, True)

                                Else
                                    DisplaysValue.SetSelected(Index, False)

                                End If
                            End If
                            Index += 1
                        Next


                    End With
                End If
            Catch ex As Exception

            End Try

        End Set
    End Property
    Private Sub SetUI()
        Try
            ' The buttons are localized by passing the control itself, while the labels use fixed
            ' keys.
            BTNSave.Text = wellevex.Localization.Localizer.Localize(BTNSave)
            BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)
            nameLBL.Text = wellevex.Localization.Localizer.Localize("Name")
            DescriptionLBL.Text = wellevex.Localization.Localizer.Localize("Description")
            Me.Text = wellevex.Localization.Localizer.Localize("Wallboard_WallboardConfiguration")
            CycleTimeLBL.Text = wellevex.Localization.Localizer.Localize("DisplayCycleTime")
            DisplaysLBL.Text = wellevex.Localization.Localizer.Localize("WallboardDisplays")
            PCsLBL.Text = wellevex.Localization.Localizer.Localize("PCNames")
            FullScreenCheckEdit.Text = wellevex.Localization.Localizer.Localize("FullScreenCheckEdit")

        Catch ex As Exception

        End Try

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetUI()

    End Sub
    Private Sub Save()
        Try
            With Configuration
                .CycleTime = CycleTimeValue.EditTimeSpan
                .Description = DescriptionValue.Text.Trim
                .Name = NameValue.Text.Trim
                .Fullscreen = FullScreenCheckEdit.Checked
                ' Selected IDs 3 and 12 build "3,12,", and the trim below removes the trailing
                ' comma to give "3,12". With nothing selected, the result stays empty.
                Dim StrDisplays As String = String.Empty
                For Each Display As Struct_WallboardDisplayConfiguration In DisplaysValue.SelectedItems
                    StrDisplays &= Display.ID.ToString & ","
                Next
                If StrDisplays.Length > 0 Then
                    StrDisplays = Mid(StrDisplays, 1, StrDisplays.Length - 1)
                End If
                .Displays = StrDisplays
                .PCs = PCsValue.Text.Trim
                ' Restores the ID captured when the configuration was loaded.
                .ID = ID
            End With

            ' Raised only after every field is copied, so handlers read the finished values
            ' through Configuration.
            RaiseEvent OnSave(Me)
        Catch ex As Exception

        End Try

    End Sub
    Private ID As Integer

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            Save()
        Catch ex As Exception

        End Try
        ' OK is set even if Save failed, because Save swallows its own exceptions.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
