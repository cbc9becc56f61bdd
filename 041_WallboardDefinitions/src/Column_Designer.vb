' Edits a single wallboard table column as a dialog: its name, its expression formula, value-range
' conditions and, for some result types, a format pattern. Every member works on the expression
' column that WallboardtableControl.ContextMenuColumn.FieldName selects in ExprTable, and edits in
' FormulaEdit are written into that live column and recompiled at once. The constructor must
' assign WallboardtableControl before it loads Formula, because the other members reach the column
' through that field. Cancel writes back the text kept in OrgFormula, while Save only closes with
' OK. The Ranges tab rebuilds a ConditionsEditor whose generic type follows the compiled column's
' data type.
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.Wallboard
Imports wellevex
Imports wellevex.Localization
Imports VellaTo.GeneralTrace
Imports DevExpress.XtraTab
Imports System.Drawing
''' <summary>
''' Column_Designer
''' </summary>
Public Class Column_Designer
    ''' <summary>
    ''' Propertie for the ColumnName
    ''' </summary>
    ''' <returns>String</returns>    
    Public Property ColumnName() As String
        Get
            ' Returns the editor's raw EditValue, which the constructor fills with the
            ' context-menu column's FieldName; nothing in this class copies an edited name back
            ' into the table.
            Return NameEdit.EditValue
        End Get
        Set(ByVal Value As String)
            NameEdit.EditValue = Value
        End Set
    End Property
    ''' <summary>
    ''' The table that owns the column being edited. The formula, the compile step, the error text,
    ''' the data type and the stored conditions are all reached through it, so it has to be set in
    ''' the constructor before Formula or any handler is used.
    ''' </summary>
    Private WallboardtableControl As WallboardTableControl
    ''' <summary>
    ''' The column orginal formula.
    ''' </summary>
    Public OrgFormula As String = String.Empty

#Region "EventHandlers"
    ''' <summary>
    ''' Handles the click event of the BTNCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            Try
                ' Puts the formula captured at construction back into the column, undoing the text
                ' that shopwFormatConfigurator and the Ranges tab wrote. The restored expression
                ' is not recompiled here. The inner Try only traces a failure, for example a
                ' missing column, so the Finally block still sets Cancel and closes.
                WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ExpressionString = OrgFormula
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Finally
            ' Setting DialogResult on a modal form already ends the dialog, and Close follows in
            ' every case, even after a traced failure.
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Close()
        End Try
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BTNSave control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            ' Nothing is copied here because the column already holds the last formula written by
            ' shopwFormatConfigurator or the Ranges tab. OK only ends the dialog and leaves those
            ' edits in place.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Sets the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetUI()
        Try
            ' Captions come from Localizer.Localize. The two buttons use the overload that takes
            ' the control itself, and the other captions use key strings, with "Formula" serving
            ' as both the tab title and the label text.
            Me.Text = Localizer.Localize("ColumnDesigner")
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize(BTNSave)
            RangeTabPage.Text = Localizer.Localize("Ranges")
            BasicTAB.Text = Localizer.Localize("Formula")
            FormulaLBL.Text = Localizer.Localize("Formula")
            BackColorTAB.Text = Localizer.Localize("Backgroundcolor")
            FormatTabPage.Text = Localizer.Localize("FormatPattern")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Column_Designer"/> class.
    ''' </summary>
    Public Sub New(WallboardControl As WallboardTableControl)
        ' Order matters here. The table field is set before Formula is assigned, because the
        ' Formula setter does nothing while the field is Nothing. The formula is compiled next,
        ' and only then is OrgFormula taken from the column so that Cancel restores exactly this
        ' text. Any exception along the chain is only traced and leaves the form partly set up.
        Try
            ' Der Aufruf ist für Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

            AcceptButton = BTNSave
            ' Enter triggers BTNSave and Esc triggers BTNCancel, so both keys go through the same
            ' handlers as the buttons, including the formula restore on Cancel.
            CancelButton = BTNCancel
            SetUI()
            Me.WallboardtableControl = WallboardControl
            ' Reads the column's expression and passes it through the Formula setter, which writes
            ' the same text back to the column and then copies it into FormulaEdit.
            Me.Formula = WallboardControl.ExprTable.ExprColumn(WallboardControl.ContextMenuColumn.FieldName).ExpressionString
            ' Compiles the loaded formula so that the column's DataType and ErrorString are
            ' current before any tab or handler reads them.
            WallboardtableControl.CompileExpression()
            NameEdit.EditValue = WallboardControl.ContextMenuColumn.FieldName
            ' Captured from the column after loading rather than from FormulaEdit, so it matches
            ' what the table stored.
            OrgFormula = Formula
            ' The Format tab starts out removed. shopwFormatConfigurator adds it back once the
            ' formula compiles to a Date, Integer or Double column.
            ColumnDesignerPages.TabPages.Remove(FormatTabPage)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Handles the EditValueChanged event of the FormulaEdit control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub FormulaEdit_EditValueChanged(sender As Object, e As EventArgs) Handles FormulaEdit.EditValueChanged
        ' Every change of the editor value is pushed into the live column and recompiled.
        shopwFormatConfigurator()
    End Sub
    ''' <summary>
    ''' Shows the format configurator.
    ''' </summary>
    Private Sub shopwFormatConfigurator()
        InvokeIfRequired(Sub()
                             Try
                                 ' The column itself holds the working formula, so each change
                                 ' shows in the table immediately, and only OrgFormula can undo
                                 ' it.
                                 WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ExpressionString = FormulaEdit.EditValue
                                 WallboardtableControl.CompileExpression()
                                 ' An empty ErrorString counts as a successful compile. Anything
                                 ' else is shown to the user as the error message.
                                 If WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ErrorString = String.Empty Then
                                     FormulaEdit.ResetBackColor()
                                     ErrorLabelControl.Text = String.Empty

                                     ' Decides whether the Format tab is shown. The check reads
                                     ' ExprTable.Columns rather than ExprColumn, and only Date,
                                     ' Integer and Double keep the tab. For example, a formula
                                     ' producing Double adds the tab if it is absent, while one
                                     ' producing String, Long or Int16 removes it. The ElseIf
                                     ' guard stops the page from being added twice.
                                     If WallboardtableControl.ExprTable.Columns(WallboardtableControl.ContextMenuColumn.FieldName).DataType IsNot GetType(Date) AndAlso
                                        WallboardtableControl.ExprTable.Columns(WallboardtableControl.ContextMenuColumn.FieldName).DataType IsNot GetType(Integer) AndAlso
                                        WallboardtableControl.ExprTable.Columns(WallboardtableControl.ContextMenuColumn.FieldName).DataType IsNot GetType(Double) Then
                                         ColumnDesignerPages.TabPages.Remove(FormatTabPage)
                                     ElseIf Not ColumnDesignerPages.TabPages.Contains(FormatTabPage) Then
                                         ColumnDesignerPages.TabPages.Add(FormatTabPage)
                                     End If
                                 Else
                                     ' On a compile error the Ranges tab is emptied so no editor
                                     ' for the old result type stays visible. The control is not
                                     ' disposed here and ConditionsEditor still refers to it; the
                                     ' Ranges tab handler disposes it the next time it rebuilds.
                                     RangeTabPage.Controls.Clear()
                                     ' The coral back colour marks the invalid formula until a
                                     ' later successful compile calls ResetBackColor.
                                     FormulaEdit.BackColor = Color.Coral
                                     ErrorLabelControl.Text = WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ErrorString
                                 End If
                             Catch ex As Exception
                                 Trace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    ''' <summary>
    ''' Gets or sets the formula.
    ''' </summary>
    ''' <value>The formula.</value>
    Public Property Formula() As String
        Get
            ' Before the table is assigned this gives an empty string. After that it reads
            ' directly from the live column, so it reflects text written by any handler.
            If WallboardtableControl IsNot Nothing Then
                Return WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ExpressionString
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Try
                If WallboardtableControl IsNot Nothing Then
                    ' Writes the value to the column first, then refreshes the editor from the
                    ' column rather than from the value.
                    WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ExpressionString = value
                    ' Re-reads Formula so FormulaEdit shows exactly what the column stores after
                    ' the assignment.
                    FormulaEdit.EditValue = Formula
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the format pattern.
    ''' </summary>
    ''' <value>The format pattern.</value>
    Public Property FormatPattern() As String
        Get
            ' Passes through to the format pattern control, whose DataType is set from the
            ' compiled column whenever the Format tab becomes visible.
            Return FormatPatternControl1.FormatPattern
        End Get
        Set(ByVal value As String)
            FormatPatternControl1.FormatPattern = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the color of the background.
    ''' </summary>
    ''' <value>The color of the background.</value>
    Public Property BackgroundColor() As Color
        Get
            ' An EditValue of Nothing converts through VB's CType to the default Color, which is
            ' Color.Empty. A value of another type makes the cast throw.
            Return CType(BackgroundColorPickerCB.EditValue, Color)
        End Get
        Set(ByVal value As Color)
            InvokeIfRequired(Sub()
                                 BackgroundColorPickerCB.EditValue = value
                             End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Conditions editor.
    ''' </summary>
    ''' <value>The conditions editor.</value>
    Public ConditionsEditor As Object

    ''' <summary>
    ''' Handles the SelectedPageChanged event of the ColumnDesignerPages control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="TabPageChangedEventArgs"/> instance containing the event data.</param>
    Private Sub ColumnDesignerPages_SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) Handles ColumnDesignerPages.SelectedPageChanged
        ' The range editor is rebuilt each time the Ranges tab is selected, from a fresh compile
        ' of FormulaEdit's text, so its generic type follows the formula's current result type.
        Try
            If ColumnDesignerPages.SelectedTabPage Is RangeTabPage Then
                ' Repeats the write-and-compile step of shopwFormatConfigurator so the DataType
                ' read below is current even if no edit event has run.
                WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ExpressionString = FormulaEdit.EditValue
                WallboardtableControl.CompileExpression()
                If WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).ErrorString = String.Empty Then
                    ' Disposes the previous editor before building a new one. The field keeps the
                    ' disposed reference until it is reassigned below.
                    If ConditionsEditor IsNot Nothing Then
                        CType(ConditionsEditor, Control).Dispose()
                    End If
                    RangeTabPage.Controls.Clear()
                    ' Chooses the generic argument from the compiled DataType. Date and DateTime
                    ' use Date, Int16 and Integer use Integer, and Double, Single and Long all use
                    ' Double. Boolean gets its own editor, enums go to AddConditionsEditor, and
                    ' every other type, String included, uses String. For example, a formula
                    ' yielding Long gets a ConditionsEditor(Of Double).
                    Select Case WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).DataType
                        Case GetType(Date), GetType(DateTime)
                            ConditionsEditor = New ConditionsEditor(Of Date)
                            Try
                                ' Loads the conditions the table stores for this column. If
                                ' reading or assigning them throws, an empty Conditions(Of Date)
                                ' is used, so the editor always opens with a set of its own type.
                                ' The branches below follow the same pattern.
                                CType(ConditionsEditor, ConditionsEditor(Of Date)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of Date)).Conditions = New Conditions(Of Date)
                            End Try

                        Case GetType(TimeSpan)
                            ConditionsEditor = New ConditionsEditor(Of TimeSpan)
                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = New Conditions(Of TimeSpan)
                            End Try

                        Case GetType(Int16), GetType(Integer)
                            ConditionsEditor = New ConditionsEditor(Of Integer)
                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = New Conditions(Of Integer)
                            End Try

                        Case GetType(Double), GetType(Single), GetType(Long)
                            ConditionsEditor = New ConditionsEditor(Of Double)
                            Try
                                ' Stored conditions go into a Double editor even when the column
                                ' is Single or Long. A failure falls back to an empty
                                ' Conditions(Of Double).
                                CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = New Conditions(Of Double)
                            End Try

                        Case GetType(Boolean)
                            ConditionsEditor = New ConditionsEditor(Of Boolean)
                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = New Conditions(Of Boolean)
                            End Try

                        Case Else
                            ' An enum not listed in AddConditionsEditor yields Nothing. The Dock
                            ' assignment below then throws, the outer Catch traces it, and the
                            ' Ranges tab, already cleared, stays empty.
                            If WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).DataType.IsEnum Then
                                ConditionsEditor = AddConditionsEditor(WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).DataType)
                            Else
                                ' Strings and any other non-enum type fall back to a String-typed
                                ' editor.
                                ConditionsEditor = New ConditionsEditor(Of String)
                                Try
                                    CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                                Catch ex As Exception
                                    CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = New Conditions(Of String)
                                End Try

                            End If
                    End Select

                    ' Filling the page makes the new editor take the whole Ranges tab.
                    CType(ConditionsEditor, Control).Dock = DockStyle.Fill
                    RangeTabPage.Controls.Add(ConditionsEditor)
                Else
                    ' A formula that does not compile gets no range editor at all.
                    RangeTabPage.Controls.Clear()
                End If
            ElseIf ColumnDesignerPages.SelectedTabPage Is FormatTabPage Then
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the conditions editor.
    ''' </summary>
    ''' <param name="Type">The type.</param>
    ''' <returns></returns>
    Private Function AddConditionsEditor(Type As System.Type) As Object
        ' Builds a ConditionsEditor typed on the given enum and preloads it with the column's
        ' stored conditions, or with an empty set if that throws. The caller stores the result in
        ' ConditionsEditor and uses it as a Control.
        Try
            Select Case Type
                ' Each Case repeats the same three steps for one enum type because New
                ' ConditionsEditor(Of T) needs T fixed in the source. Supporting another enum
                ' means adding another Case of this shape.
                Case GetType(AlarmSystem.AlarmConsumer)
                    Dim Editor As New ConditionsEditor(Of AlarmSystem.AlarmConsumer)
                    Try
                        ' Same fallback as in the Ranges handler: a failed lookup or assignment is
                        ' swallowed and replaced by an empty typed set.
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of AlarmSystem.AlarmConsumer)
                    End Try

                    Return Editor
                Case GetType(AlarmSystem.AlarmState)
                    Dim Editor As New ConditionsEditor(Of AlarmSystem.AlarmState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of AlarmSystem.AlarmState)
                    End Try

                    Return Editor
                Case GetType(AlarmSystem.PerformanceIndicatorType)
                    Dim Editor As New ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of AlarmSystem.PerformanceIndicatorType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.AgentErrorType)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.AgentErrorType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.AgentErrorType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.IntrusionMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.IntrusionMode)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.IntrusionMode)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.ChannelType)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.ChannelType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.ChannelType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.ConversationState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.ConversationState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.ConversationState)
                    End Try

                    Return Editor
                Case GetType(ConversationType)
                    Dim Editor As New ConditionsEditor(Of ConversationType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of ConversationType)
                    End Try

                    Return Editor
                Case GetType(SwyxWareRelated.ChannelState)
                    Dim Editor As New ConditionsEditor(Of SwyxWareRelated.ChannelState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of SwyxWareRelated.ChannelState)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.MediastreamMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.MediastreamMode)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.MediastreamMode)
                    End Try

                    Return Editor

                Case GetType(GeneralEnums.DTMFMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.DTMFMode)

                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.DTMFMode)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.OutboundContactState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.OutboundContactState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.OutboundContactState)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.OutboundConversationSuccessState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.OutboundConversationSuccessState)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.PbxType)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.PbxType)

                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.PbxType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.PickMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.PickMode)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.PickMode)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.ServerState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.ServerState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.ServerState)
                    End Try

                    Return Editor
                Case GetType(ServerType)
                    Dim Editor As New ConditionsEditor(Of ServerType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of ServerType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.SpecialActivity)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.SpecialActivity)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.SpecialActivity)
                    End Try

                    Return Editor
                Case GetType(SwyxWareRelated.DisconnectReason)
                    Dim Editor As New ConditionsEditor(Of SwyxWareRelated.DisconnectReason)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of SwyxWareRelated.DisconnectReason)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.TransferState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.TransferState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.TransferState)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.VirtualQueueMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.VirtualQueueMode)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.VirtualQueueMode)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.CTIState)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.CTIState)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.CTIState)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.PBXLoginMode)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.PBXLoginMode)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.PBXLoginMode)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.SkillQualificationType)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.SkillQualificationType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.SkillQualificationType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.SpecialConversationAttachedDataType)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.SpecialConversationAttachedDataType)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.SpecialConversationAttachedDataType)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.SpecialPhoneClass)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.SpecialPhoneClass)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.SpecialPhoneClass)
                    End Try

                    Return Editor
                Case GetType(GeneralEnums.SpecialVIPClass)
                    Dim Editor As New ConditionsEditor(Of GeneralEnums.SpecialVIPClass)
                    Try
                        Editor.Conditions = WallboardtableControl.Conditions(WallboardtableControl.ContextMenuColumn.FieldName)
                    Catch ex As Exception
                        Editor.Conditions = New Conditions(Of GeneralEnums.SpecialVIPClass)
                    End Try

                    Return Editor
                Case Else
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached for an enum without a matching Case and after a traced exception, so callers
        ' must expect Nothing.
        Return Nothing
    End Function


    ''' <summary>
    ''' Handles the VisibleChanged event of the FormatTabPage control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub FormatTabPage_VisibleChanged(sender As Object, e As EventArgs) Handles FormatTabPage.VisibleChanged
        ' Acts only when the tab becomes visible. It recompiles so the pattern control gets the
        ' current result type, which for the tab to be present was Date, Integer or Double.
        If FormatTabPage.Visible = True Then
            WallboardtableControl.CompileExpression()
            ' Takes the type from ExprColumn, while the tab's presence was decided from
            ' ExprTable.Columns.
            FormatPatternControl1.DataType = WallboardtableControl.ExprTable.ExprColumn(WallboardtableControl.ContextMenuColumn.FieldName).DataType
        End If
    End Sub

    ''' <summary>
    ''' Handles the VisibleChanged event of the Column_Designer control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub Column_Designer_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Runs the same validation when the form's visibility changes, so the Format tab, error
        ' label and editor colour match the loaded formula once the dialog appears. This handler
        ' fires on hiding as well as showing.
        shopwFormatConfigurator()
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the BackgroundColorByRangesCB control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub BackgroundColorByRangesCB_CheckedChanged(sender As Object, e As EventArgs) Handles BackgroundColorByRangesCB.CheckedChanged
        ' Checking either box clears the other, but unchecking one leaves the other as it is. Both
        ' can therefore be off, yet never both on through these handlers.
        If BackgroundColorByRangesCB.Checked = True Then
            ' Always assigns False, since this line only runs while the box is checked.
            BackgroundColorCB.Checked = Not BackgroundColorByRangesCB.Checked
        End If
    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the BackgroundColorCB control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub BackgroundColorCB_CheckedChanged(sender As Object, e As EventArgs) Handles BackgroundColorCB.CheckedChanged
        If BackgroundColorCB.Checked = True Then
            BackgroundColorByRangesCB.Checked = Not BackgroundColorCB.Checked
        End If
        ' The colour picker is visible only while the fixed background colour option is on. When
        ' the ranges box clears this box, this handler runs again and hides the picker.
        BackgroundColorPickerCB.Visible = BackgroundColorCB.Checked
    End Sub
End Class
