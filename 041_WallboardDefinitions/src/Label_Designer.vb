' Provides a dialog that edits a wallboard label by writing every change straight into the
' WallboardLabelControl passed to the constructor. The constructor snapshots the label's formula,
' font, colour, ranges flag and alignment, then loads them into the editors. Each formula edit is
' compiled at once: the result type decides whether the format-pattern tab is shown, and parse
' errors are shown beside the editor. Opening the Range tab builds a ConditionsEditor whose
' generic type matches the evaluator's result type. Unless the dialog closes with OK, FormClosing
' puts the original formula and ranges flag back on the label.
#Region " Imports "

Imports wellevex
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports VellaTo.Wallboard
Imports System.Resources

#End Region

''' <summary>
''' The form is only useful through the constructor that takes a WallboardLabelControl, because the
''' field, the Formula property and every handler read that control.
''' </summary>
Public Class Label_Designer

#Region "Variables"
    ''' <summary>
    ''' The label being designed; handlers write to it live instead of keeping a working copy, so
    ''' Cancel and FormClosing must undo changes on it directly.
    ''' </summary>
    Private WallboardLabelControl As WallboardLabelControl
    ''' <summary>
    ''' Formula taken from the label in the constructor; Cancel and FormClosing write it back when
    ''' the dialog does not end with OK.
    ''' </summary>
    Public OrgFormula As String = String.Empty
    ''' <summary>
    ''' Font read from the inner LabelControl in the constructor and pushed into the font designer
    ''' through the Font property.
    ''' </summary>
    Public OrgFont As Font
    ''' <summary>
    ''' Declared without a type, so it is Object and used late-bound; it holds whichever
    ''' ConditionsEditor(Of T) the Range tab built last, and each rebuild disposes the previous one.
    ''' </summary>
    Public ConditionsEditor
    ''' <summary>
    ''' Back colour of the inner LabelControl at construction, used to seed the colour picker.
    ''' </summary>
    Public OrgColor As Color
    ''' <summary>
    ''' Ranges flag at construction; it is applied to the checkbox only when the form is shown, and
    ''' FormClosing restores it unless the result is OK.
    ''' </summary>
    Public OrgBackColorByRanges As Boolean
    ''' <summary>
    ''' Starts as Near but is overwritten in the constructor with the label's own alignment before
    ''' the combo box is filled.
    ''' </summary>
    Public OrgAlignment As DevExpress.Utils.HorzAlignment = DevExpress.Utils.HorzAlignment.Near

#End Region

#Region "Properties"

    ''' <summary>
    ''' Has no backing field; reading and writing go straight to ColorPicker, so the value is
    ''' whatever the picker currently shows.
    ''' </summary>
    Public Property BackgroundColor() As Color
        Get
            Return ColorPicker.Color
        End Get
        Set(ByVal value As Color)
            ColorPicker.Color = value
        End Set
    End Property

    ''' <summary>
    ''' Getter precedence: the font designer's MyFont if set, else the label control's Font, else a
    ''' new Arial 12.
    ''' </summary>
    Public Overrides Property Font As Font
        Get
            ' Guards against use before InitializeComponent has created the font designer.
            If FontDesignerControl1 IsNot Nothing Then
                If Not (FontDesignerControl1.MyFont Is Nothing) Then
                    Return FontDesignerControl1.MyFont
                End If
            End If

            If Not WallboardLabelControl Is Nothing Then
                Return WallboardLabelControl.Font
            End If

            Return New System.Drawing.Font("Arial", 12)
        End Get
        Set(ByVal value As Font)
            If FontDesignerControl1 IsNot Nothing Then
                ' Assigning Nothing stores the getter's result instead, so the designer keeps its
                ' own font if it has one; if not, it takes the label's font, or Arial 12 when
                ' there is no label either.
                If value Is Nothing Then
                    FontDesignerControl1.MyFont = Font
                Else
                    FontDesignerControl1.MyFont = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to the format pattern control, which holds the value; nothing is copied onto
    ''' the label here.
    ''' </summary>
    Public Property TextPattern As String
        Get
            Return FormatPatternControl1.FormatPattern
        End Get
        Set(ByVal value As String)
            FormatPatternControl1.FormatPattern = value
        End Set
    End Property

#End Region


#Region "TAB_BASIC : BUTTONS"

    ''' <summary>
    ''' Writes the original formula back before closing; FormClosing then sees a Cancel result and
    ''' restores the formula again together with the ranges flag.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancel.Click
        Try

            WallboardLabelControl.Formula = OrgFormula

            DialogResult = DialogResult.Cancel

            Close()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSave.Click
        Try
            ' Setting OK is what makes FormClosing keep the live edits already written to the
            ' label.
            DialogResult = DialogResult.OK

            Close()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Localises the captions; the two buttons are looked up by the control itself, every other
    ''' caption by a text key. The Formula and Backgroundcolor keys are each used twice, once for a
    ''' tab and once for its label.
    ''' </summary>
    Private Sub SetUI()
        Try

            Text = Localization.Localizer.Localize("LabelDesigner")

            BTNCancel.Text = Localization.Localizer.Localize(BTNCancel)
            BTNSave.Text = Localization.Localizer.Localize(BTNSave)

            RangeTabPage.Text = Localization.Localizer.Localize("Ranges")
            BasicTAB.Text = Localization.Localizer.Localize("Formula")
            FontTAB.Text = Localization.Localizer.Localize("Font")
            FormulaLBL.Text = Localization.Localizer.Localize("Formula")
            BackgroundLBL.Text = Localization.Localizer.Localize("Backgroundcolor")
            BackgroundTAB.Text = Localization.Localizer.Localize("Backgroundcolor")
            BackgroundColorByRangesCB.Text = Localization.Localizer.Localize("BackgroundColorByRanges")
            FormatPatternTabPage.Text = Localization.Localizer.Localize("FormatPattern")
            AlignmentLBL.Text = Localization.Localizer.Localize("Alignment")
            AlignmentTabPage.Text = Localization.Localizer.Localize("Alignment")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "TAB_BASIC : MAIN"

    ''' <summary>
    ''' Order matters: controls must exist before SetUI and the property setters run, and the label
    ''' field must be set before Formula is assigned.
    ''' </summary>
    Public Sub New(ByVal WallboardControl As WallboardLabelControl)

        Try

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Enter in the dialog triggers Save, which closes with OK and keeps the edits.
            AcceptButton = BTNSave

            SetUI()

            ' The Formula setter does nothing while this field is Nothing, so it has to be
            ' assigned before the formula is loaded into the editor.
            WallboardLabelControl = WallboardControl
            ' Add any initialization after the InitializeComponent() call.
            Formula = WallboardControl.Formula
            ' Reads back through the Formula getter, so the snapshot equals the label's formula as
            ' stored after the assignment above.
            OrgFormula = Formula
            OrgFont = WallboardLabelControl.LabelControl.Font
            ' Goes through the Font property setter, which places the font into
            ' FontDesignerControl1 rather than onto the form.
            Font = OrgFont

            OrgColor = WallboardLabelControl.LabelControl.BackColor
            BackgroundColor = OrgColor
            ' Only stored here; Label_Designer_Shown applies it to the checkbox, which in turn
            ' drives the picker's visibility.
            OrgBackColorByRanges = WallboardLabelControl.BackcolourByRanges
            Me.OrgAlignment = WallboardLabelControl.Alignment
            ' Fills the combo with every HorzAlignment value so that the label's current alignment
            ' can be selected next.
            AlignmentCB.Properties.Items.AddRange(System.Enum.GetValues(GetType(DevExpress.utils.HorzAlignment)))
            AlignmentCB.SelectedItem = OrgAlignment
        Catch ex As Exception
        End Try
    End Sub

#Region "TAB_BASIC : MAIN : Formula UI"

    ''' <summary>
    ''' Runs on each edit, including the one caused by the constructor loading the formula, so the
    ''' format tab and error display match the formula from the start.
    ''' </summary>
    Private Sub FormulaEdit_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormulaEdit.EditValueChanged
        Try
            WallboardLabelControl.Formula = CType(FormulaEdit.EditValue, String)

            ' Compiling must come before the Parser is read; otherwise ErrorString and ResultType
            ' would describe the previous formula.
            WallboardLabelControl.CompileExpression()

            ' An empty ErrorString is treated as a successful compile.
            If WallboardLabelControl.Parser.ErrorString = String.Empty Then
                FormulaEdit.ResetBackColor()
                ErrorLabelControl.Text = String.Empty

                ' Only DateTime, Integer and Double results get the format-pattern tab; for
                ' example a formula that yields a String removes the tab, and one that yields a
                ' Double brings it back.
                If WallboardLabelControl.Parser.ResultType Is GetType(DateTime) OrElse WallboardLabelControl.Parser.ResultType Is GetType(Integer) OrElse WallboardLabelControl.Parser.resultType Is GetType(Double) Then
                    LabelDesignerPages.TabPages.Add(FormatPatternTabPage)
                Else
                    LabelDesignerPages.TabPages.Remove(FormatPatternTabPage)
                End If

            Else
                ' On error the tab set is left as it was, so the format tab stays in whatever
                ' state the last valid formula gave it.
                FormulaEdit.BackColor = System.Drawing.Color.Coral
                ErrorLabelControl.Text = WallboardLabelControl.Parser.ErrorString
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads and writes the label's formula, not a field on the form.
    ''' </summary>
    Public Property Formula() As String
        Get
            If WallboardLabelControl IsNot Nothing Then
                Return WallboardLabelControl.Formula
            Else
                ' Returns an empty string when no label is attached.
                Return ""
            End If

        End Get
        Set(ByVal value As String)
            Try
                If WallboardLabelControl IsNot Nothing Then
                    WallboardLabelControl.Formula = value


                    ' Sets the editor from the getter, i.e. from what the label now holds, which
                    ' raises EditValueChanged and compiles the formula.
                    FormulaEdit.EditValue = Formula
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

#End Region

#Region "TAB_BASIC : MAIN : Ranges UI"

    ''' <summary>
    ''' Builds the Range tab on demand each time it is selected, so it reflects the formula as
    ''' currently typed.
    ''' </summary>
    Private Sub LabelDesignerPages_SelectedPageChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles LabelDesignerPages.SelectedPageChanged
        Try

            If LabelDesignerPages.SelectedTabPage Is RangeTabPage Then
                ' Recompiles from the editor text first; the Evaluator's ResultType below depends
                ' on that compile.
                WallboardLabelControl.Formula = CType(FormulaEdit.EditValue, String)

                WallboardLabelControl.CompileExpression()

                If WallboardLabelControl.Parser.ErrorString = String.Empty Then
                    ' Disposes the previous editor before the page is cleared, so rebuilding the
                    ' tab repeatedly does not leave old editors alive.
                    If ConditionsEditor IsNot Nothing Then CType(ConditionsEditor, Control).Dispose()
                    RangeTabPage.Controls.Clear()

                    ' Select Case on a Type compares with equality, so only exact type matches hit
                    ' a branch; anything else falls to Case Else.
                    Select Case WallboardLabelControl.Evaluator.ResultType
                        Case GetType(DateTime), GetType(DateTime)
                            ConditionsEditor = New ConditionsEditor(Of DateTime)

                            Try
                                ' Each branch reuses the label's Conditions only if it casts to
                                ' this generic type; otherwise, as after a result-type change, the
                                ' catch starts an empty set.
                                CType(ConditionsEditor, ConditionsEditor(Of DateTime)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of DateTime))
                            Catch
                                CType(ConditionsEditor, ConditionsEditor(Of DateTime)).Conditions = New Conditions(Of DateTime)
                            End Try
                        Case GetType(TimeSpan)
                            ConditionsEditor = New ConditionsEditor(Of TimeSpan)

                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of TimeSpan))
                            Catch
                                CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = New Conditions(Of TimeSpan)
                            End Try
                        ' Short results share the Integer editor.
                        Case GetType(Short), GetType(Integer), GetType(Integer)
                            ConditionsEditor = New ConditionsEditor(Of Integer)

                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of Integer))
                            Catch
                                CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = New Conditions(Of Integer)
                            End Try
                        ' Single and Int64 results are edited as Double conditions.
                        Case GetType(Double), GetType(Single), GetType(Int64)
                            ConditionsEditor = New ConditionsEditor(Of Double)

                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of Double))
                            Catch
                                CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = New Conditions(Of Double)
                            End Try
                        Case GetType(Boolean)
                            ConditionsEditor = New ConditionsEditor(Of Boolean)

                            Try
                                CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of Boolean))
                            Catch
                                CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = New Conditions(Of Boolean)
                            End Try
                        Case Else

                            ' Enum results go to AddConditionsEditor; any other type, such as
                            ' String, gets a String editor.
                            If WallboardLabelControl.Evaluator.ResultType.IsEnum Then
                                ConditionsEditor = AddConditionsEditor(WallboardLabelControl.Evaluator.ResultType)
                            Else
                                ConditionsEditor = New ConditionsEditor(Of String)
                                Try

                                    CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of String))
                                Catch
                                    CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = New Conditions(Of String)
                                End Try
                            End If
                    End Select

                    ' Fills the tab page; the editor is added only after its Conditions have been
                    ' set.
                    CType(ConditionsEditor, Control).Dock = DockStyle.Fill
                    RangeTabPage.Controls.Add(ConditionsEditor)

                Else
                    ' With a failing formula the tab is emptied, so no ranges can be edited until
                    ' the formula compiles.
                    RangeTabPage.Controls.Clear()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Declared without a return type, so it returns Object; each matched enum gets its
    ''' ConditionsEditor(Of T), seeded with the label's Conditions when they cast to that enum's
    ''' Conditions type, otherwise with an empty set.
    ''' </summary>
    Private Function AddConditionsEditor(ByVal Type As Type)

        Try
            ' Matches the exact enum Type; each case repeats the same create, try-cast, fallback
            ' steps for its own T.
            Select Case Type

                Case GetType(AlarmSystem.AlarmConsumer)
                    Dim CE = New ConditionsEditor(Of AlarmSystem.AlarmConsumer)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of AlarmSystem.AlarmConsumer))
                    Catch
                        CE.Conditions = New Conditions(Of AlarmSystem.AlarmConsumer)
                    End Try

                    Return CE

                Case GetType(AlarmSystem.AlarmState)
                    Dim CE = New ConditionsEditor(Of AlarmSystem.AlarmState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of AlarmSystem.AlarmState))
                    Catch
                        CE.Conditions = New Conditions(Of AlarmSystem.AlarmState)
                    End Try

                    Return CE


                Case GetType(AlarmSystem.PerformanceIndicatorType)
                    Dim CE = New ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of AlarmSystem.PerformanceIndicatorType))
                    Catch
                        CE.Conditions = New Conditions(Of AlarmSystem.PerformanceIndicatorType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.AgentErrorType)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.AgentErrorType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.AgentErrorType))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.AgentErrorType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.IntrusionMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.IntrusionMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.IntrusionMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.IntrusionMode)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.ChannelType)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.ChannelType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.ChannelType))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.ChannelType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.ConversationState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.ConversationState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.ConversationState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.ConversationState)
                    End Try

                    Return CE

                Case GetType(ConversationType)
                    Dim CE = New ConditionsEditor(Of ConversationType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of conversationType))
                    Catch
                        CE.Conditions = New Conditions(Of conversationType)
                    End Try

                    Return CE

                Case GetType(SwyxWareRelated.ChannelState)

                    Dim CE = New ConditionsEditor(Of SwyxWareRelated.ChannelState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of SwyxWareRelated.ChannelState))
                    Catch
                        CE.Conditions = New Conditions(Of SwyxWareRelated.ChannelState)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.MediastreamMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.MediastreamMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.MediastreamMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.MediastreamMode)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.DTMFMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.DTMFMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.DTMFMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.DTMFMode)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.OutboundContactState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.OutboundContactState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.OutboundContactState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.OutboundContactState)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.OutboundConversationSuccessState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.OutboundConversationSuccessState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.OutboundConversationSuccessState)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.PbxType)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.PbxType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.PbxType))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.PbxType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.PickMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.PickMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.PickMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.PickMode)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.ServerState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.ServerState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.ServerState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.ServerState)
                    End Try

                    Return CE

                Case GetType(wellevex.ServerType)
                    Dim CE = New ConditionsEditor(Of wellevex.ServerType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of wellevex.ServerType))
                    Catch
                        CE.Conditions = New Conditions(Of wellevex.ServerType)
                    End Try

                    Return CE
                Case GetType(GeneralEnums.SpecialActivity)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.SpecialActivity)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.SpecialActivity))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.SpecialActivity)
                    End Try

                    Return CE

                Case GetType(SwyxWareRelated.DisconnectReason)
                    Dim CE = New ConditionsEditor(Of VellaTo.SwyxWareRelated.DisconnectReason)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of VellaTo.SwyxWareRelated.DisconnectReason))
                    Catch
                        CE.Conditions = New Conditions(Of VellaTo.SwyxWareRelated.DisconnectReason)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.TransferState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.TransferState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.TransferState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.TransferState)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.VirtualQueueMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.VirtualQueueMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.VirtualQueueMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.VirtualQueueMode)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.CTIState)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.CTIState)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.CTIState))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.CTIState)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.PBXLoginMode)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.PBXLoginMode)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.PBXLoginMode))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.PBXLoginMode)
                    End Try

                    Return CE
                Case GetType(GeneralEnums.SkillQualificationType)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.SkillQualificationType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.SkillQualificationType))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.SkillQualificationType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.SpecialConversationAttachedDataType)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.SpecialConversationAttachedDataType)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.SpecialConversationAttachedDataType))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.SpecialConversationAttachedDataType)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.SpecialPhoneClass)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.SpecialPhoneClass)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.SpecialPhoneClass))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.SpecialPhoneClass)
                    End Try

                    Return CE

                Case GetType(GeneralEnums.SpecialVIPClass)
                    Dim CE = New ConditionsEditor(Of GeneralEnums.SpecialVIPClass)
                    Try
                        CE.Conditions = CType(WallboardLabelControl.Conditions, Conditions(Of GeneralEnums.SpecialVIPClass))
                    Catch
                        CE.Conditions = New Conditions(Of GeneralEnums.SpecialVIPClass)
                    End Try

                    Return CE


            End Select

        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' Reached by enum types not listed above and by any exception, so the caller receives
        ' Nothing.
        Return Nothing
    End Function


#End Region

#Region "TAB_BACKGROUND"

    ''' <summary>
    ''' Checking hides the fixed-colour label and picker and sets the ranges flag on the label at
    ''' once; FormClosing undoes the flag unless the result is OK.
    ''' </summary>
    Private Sub BackgroundColorByRangesCB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BackgroundColorByRangesCB.CheckedChanged
        BackgroundLBL.Visible = Not BackgroundColorByRangesCB.Checked
        ColorPicker.Visible = Not BackgroundColorByRangesCB.Checked
        WallboardLabelControl.BackcolourByRanges = BackgroundColorByRangesCB.Checked
    End Sub

    ''' <summary>
    ''' Setting the checkbox here raises CheckedChanged, so the picker visibility and the label's
    ''' flag are applied once the form is on screen.
    ''' </summary>
    Private Sub Label_Designer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        BackgroundColorByRangesCB.Checked = OrgBackColorByRanges
    End Sub

    ''' <summary>
    ''' Any close other than Save puts the original formula and flag back on the label control.
    ''' </summary>
    Private Sub Label_Designer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If DialogResult <> DialogResult.OK Then
                WallboardLabelControl.Formula = OrgFormula
                WallboardLabelControl.BackcolourByRanges = OrgBackColorByRanges
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the format tab becomes visible; it recompiles so the pattern control gets the data
    ''' type of the current formula and not a stale one.
    ''' </summary>
    Private Sub FormatTabPage_VisibleChanged(sender As Object, e As EventArgs) Handles FormatPatternTabPage.VisibleChanged
        If FormatPatternTabPage.Visible = True Then
            WallboardLabelControl.CompileExpression()
            ' The pattern control receives Parser.ResultType, the same type that decided whether
            ' this tab is present.
            FormatPatternControl1.DataType = WallboardLabelControl.Parser.ResultType
        End If
    End Sub

#End Region

#End Region

End Class
