' Shows the live value of a formula as a wallboard label, with optional scrolling and range-based
' colouring. Setting Formula calls CompileExpression, which builds Parser and Evaluator over
' filteredWallboardData.Symbols and shows a first value. Later UpdateData re-evaluates and, on the
' UI thread, UpdateLabel formats the result by its type and then SetLabelsColour applies
' Conditions. Every Text assignment goes through SetText, which starts a one-shot 250 ms timer
' when the text is wider than the control; each tick rotates the text and restarts the timer. Font
' style and background colour are kept in backing fields that AfterDeserialization applies to
' LabelControl.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports wellevex.MCCParser
Imports wellevex.Tracing
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.Wallboard
Imports ProtoBuf

''' <summary>
''' The ProtoMember numbers 100 to 112 identify each value in the protobuf-net stream, so changing
''' or reusing a number stops previously stored labels from loading those values.
''' </summary>
<Serializable(), ProtoContract()>
Public Class WallboardLabelControl

#Region "IVariables"

    ''' <summary>
    ''' Last text found too wide to fit; GetStringWithPointer slices it for scrolling, and the timer
    ''' handler skips scrolling while it equals the "TXT" placeholder. Only SetText's too-wide
    ''' branch updates it.
    ''' </summary>
    Private IndicationString As String = String.Empty
    ''' <summary>
    ''' WithEvents lets ScrollTimer_Elapsed bind through Handles even though SetText creates the
    ''' timer lazily. A System.Timers.Timer raises Elapsed on a thread-pool thread, so the handler
    ''' marshals before it touches the label.
    ''' </summary>
    Private WithEvents ScrollTimer As Timers.Timer
    Private _Formula As String = String.Empty
    ''' <summary>
    ''' These four flags are written only by the property setters and read only by
    ''' AfterDeserialization. The property getters read the live font instead, so setting a flag has
    ''' no visible effect until AfterDeserialization runs.
    ''' </summary>
    Private _LabelBold As Boolean
    Private _LabelItalics As Boolean
    Private _LabelUnderline As Boolean
    Private _LabelStrikeOut As Boolean
    ''' <summary>
    ''' Starts as transparent ARGB, so a label whose stream holds no colour value becomes
    ''' transparent in AfterDeserialization.
    ''' </summary>
    Private _BackgroundColor As Integer = Color.Transparent.ToArgb()
    ''' <summary>
    ''' The tag sits on the field rather than on BackcolourByRanges, so the stored value goes
    ''' straight into the field that AfterDeserialization reads.
    ''' </summary>
    <ProtoMember(110)>
    Private _BackcolourByRanges As Boolean
    ''' <summary>
    ''' One-based scroll position into the doubled string. The timer handler increments it before
    ''' use and wraps it back to 0 after it reaches Length + 1.
    ''' </summary>
    Private ElapsedCounter As Integer = 0
    ''' <summary>
    ''' Number of spaces between the two copies of IndicationString, which gives a visible gap when
    ''' the text wraps round.
    ''' </summary>
    Private Const SpacersCount As Integer = 1

#End Region

#Region "Properties"

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Parser As ExpressionParser

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Evaluator As ExpressionEvaluator

    Public Overrides ReadOnly Property TraceString As String
        Get
            ' The error part is added only when the parser reports an error, and the runtime type
            ' name is added only when the evaluator holds a value.
            Return wellevex.Tracing.Trace.CreateString("Label ", WallboardControlGUID, ", ", Formula, If(String.IsNullOrEmpty(FormulaErrorString), "", ", Error: " & FormulaErrorString), ", Value: ", Text, If(ValueTypeString Is String.Empty, "", " (" & ValueTypeString & ") "))
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(100)>
    Public Property Formula As String
        Get
            Return _Formula
        End Get
        Set(value As String)
            ' Assigning the property recompiles straight away. An empty formula clears Parser and
            ' Evaluator, so UpdateData then does nothing.
            _Formula = value

            If Formula Is String.Empty Then
                Parser = Nothing
                Evaluator = Nothing
                Exit Property
            End If

            CompileExpression()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(103)>
    Friend Conditions As VellaTo.Wallboard.ConditionsBase = New VellaTo.Wallboard.ConditionsBase

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(104)>
    Public Property LabelFont As String

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(105)>
    Public Property LabelBold As Boolean
        Get
            ' The getter reads the displayed font rather than _LabelBold, so serialization stores
            ' what is actually shown. This holds even after the designer replaces the font
            ' directly.
            Return LabelControl.Font.Style.HasFlag(FontStyle.Bold)
        End Get
        Set(value As Boolean)
            _LabelBold = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(106)>
    Public Property LabelItalics As Boolean
        Get
            Return LabelControl.Font.Style.HasFlag(FontStyle.Italic)
        End Get
        Set(value As Boolean)
            _LabelItalics = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(107)>
    Public Property LabelUnderline As Boolean
        Get
            Return LabelControl.Font.Style.HasFlag(FontStyle.Underline)
        End Get
        Set(value As Boolean)
            _LabelUnderline = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(108)>
    Public Property LabelStrikeOut As Boolean
        Get
            Return LabelControl.Font.Style.HasFlag(FontStyle.Strikeout)
        End Get
        Set(value As Boolean)
            _LabelStrikeOut = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(109)>
    Public Property BackgroundColor As Integer
        Get
            ' As with the style flags, the stored value is the live back colour, while the setter
            ' only feeds AfterDeserialization.
            Return LabelControl.BackColor.ToArgb
        End Get
        Set(value As Integer)
            _BackgroundColor = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BackcolourByRanges As Boolean
        Get
            Return _BackcolourByRanges
        End Get
        Set(value As Boolean)
            _BackcolourByRanges = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(111)>
    Public Property Alignment As HorzAlignment
        Get
            Return LabelControl.Appearance.TextOptions.HAlignment
        End Get
        Set(value As HorzAlignment)
            ' The DevExpress appearance is changed on the UI thread, so this setter can be called
            ' from any thread.
            Me.InvokeIfRequired(
                Sub()
                    LabelControl.Appearance.TextOptions.HAlignment = value
                End Sub)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(112)>
    Public Property TextPattern As String

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            ' This returns what is displayed, which can be a rotated slice of the full value while
            ' scrolling is active.
            Return LabelControl.Text
        End Get
        Set(value As String)
            ' The outer Try catches failures of the marshalling call itself, and the inner one
            ' catches failures of SetText on the UI thread. SizeChanged is always True here, so no
            ' assignment is skipped as a duplicate.
            Try
                Me.InvokeIfRequired(
                    Sub()
                        Try
                            SetText(value, True)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property FormulaErrorString As String
        Get
            ' Empty when nothing has been compiled. After a failed compile the parser is kept, so
            ' its ErrorString stays visible in TraceString.
            Return If(Parser Is Nothing, String.Empty, Parser.ErrorString)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ValueTypeString As String
        Get
            ' Gives the runtime type of the last value, not Evaluator.ResultType.
            Return If(Evaluator Is Nothing OrElse Evaluator.Value Is Nothing, String.Empty, Evaluator.Value.GetType.ToString)
        End Get
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub AfterDeserialization()
        Try

            ' Nothing for this enum is 0, which is FontStyle.Regular, and each stored flag is ORed
            ' in. For example, bold and underline give Bold Or Underline.
            Dim LStyle As FontStyle = Nothing
            If _LabelBold Then LStyle = LStyle Or FontStyle.Bold
            If _LabelItalics Then LStyle = LStyle Or FontStyle.Italic
            If _LabelStrikeOut Then LStyle = LStyle Or FontStyle.Strikeout
            If _LabelUnderline Then LStyle = LStyle Or FontStyle.Underline
            ' Only the family comes from LabelFont; the current size is kept.
            LabelControl.Font = New Font(LabelFont, LabelControl.Font.Size, LStyle)

            ' In range mode the back colour is reset, so SetLabelsColour can set it later from
            ' Conditions.
            If _BackcolourByRanges Then
                LabelControl.ResetBackColor()
            Else
                LabelControl.BackColor = Color.FromArgb(_BackgroundColor)
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty Value clears the label and stops scrolling. A value wider than the client area is
    ''' shown whole and arms the timer. A value that fits is shown and stops any running scroll.
    ''' </summary>
    Private Sub SetText(Value As String, Optional SizeChanged As Boolean = True)
        Try
            If Value <> String.Empty Then
                ' With SizeChanged True, which is how every caller in this class calls it, the
                ' text is always reprocessed even if it matches IndicationString.
                If IndicationString <> Value Or SizeChanged Then
                    ' Width is measured against ClientRectangle, so resizing the control changes
                    ' whether the same text scrolls on the next assignment.
                    If LabelControl.TextWidthHere(Value) > ClientRectangle.Width Then
                        'Text is too long to be fully visible

                        If ScrollTimer Is Nothing Then
                            ScrollTimer = New Timers.Timer
                            ' AutoReset False makes each Start give a single Elapsed. The handler
                            ' restarts the timer itself, so ticks cannot pile up when the UI
                            ' thread is slow.
                            ScrollTimer.Interval = 250
                            ScrollTimer.Start()
                            ScrollTimer.AutoReset = False
                        Else
                            ScrollTimer.Start()
                        End If

                        IndicationString = Value
                        LabelControl.Text = IndicationString
                    Else
                        LabelControl.Text = Value
                        If ScrollTimer IsNot Nothing Then ScrollTimer.Stop()
                    End If
                End If
            Else
                If LabelControl.Text <> "" Then
                    LabelControl.Text = ""
                End If

                If ScrollTimer IsNot Nothing Then ScrollTimer.Stop()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ScrollTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles ScrollTimer.Elapsed
        Try
            ' Invoke needs a window handle, so until one exists, or while the "TXT" placeholder is
            ' shown, the tick does nothing but re-arm the timer.
            If IsHandleCreated And IndicationString <> "TXT" Then
                Me.InvokeIfRequired(Sub()
                                        Try
                                            ' Example with "ABCDE": the doubled string is "ABCDE
                                            ' ABCDE". Counter 1 shows "ABCDE", 2 shows "BCDE " and
                                            ' 6 shows " ABCD". Because 6 equals Length + 1, the
                                            ' counter resets to 0 and the next tick shows "ABCDE"
                                            ' again.
                                            ElapsedCounter += 1
                                            LabelControl.Text = GetStringWithPointer(ElapsedCounter)
                                            If ElapsedCounter >= IndicationString.Length + 1 Then ElapsedCounter = 0
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        Finally
                                            ' Because the timer is one-shot, this Finally keeps
                                            ' scrolling going even when the tick fails.
                                            Try
                                                If ScrollTimer IsNot Nothing Then
                                                    ScrollTimer.Start()
                                                End If
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Try
                                    End Sub)
            Else
                If ScrollTimer IsNot Nothing Then ScrollTimer.Start()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Function GetStringWithPointer(Pointer As Integer) As String
        ' Two copies with a spacer let any start position from 1 to Length + 1 produce a
        ' full-length window. Mid is 1-based, so a Pointer below 1 throws, and the catch then
        ' returns the whole doubled string.
        Dim RetVal As String = IndicationString & StrDup(SpacersCount, " ") & IndicationString
        Try
            RetVal = Mid(RetVal, Pointer, IndicationString.Length)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return RetVal
    End Function

    Public Overrides Sub CompileExpression()
        Try
            ' Both are cleared first, so without filteredWallboardData or a formula, neither is
            ' set and updates stop. If Compile throws, Parser is kept with its error while
            ' Evaluator stays Nothing.
            Parser = Nothing
            Evaluator = Nothing

            If Formula IsNot Nothing AndAlso Formula <> String.Empty AndAlso filteredWallboardData IsNot Nothing Then
                Parser = New ExpressionParser(Formula, filteredWallboardData.Symbols, Nothing)

                Parser.Compile()
                Dim ObjectValue As Object = Nothing

                Evaluator = Parser.GetExpressionEvaluator()
                If Evaluator IsNot Nothing Then
                    Evaluator.Evaluate()
                    ObjectValue = Evaluator.Value
                End If

                ' A non-null value implies Evaluator was created. This first display does not use
                ' TextPattern and does not apply colours; the next UpdateData reformats it with
                ' both.
                If Not ObjectValue Is Nothing Then

                    If Evaluator.ResultType.IsEnum Then
                        Text = Localizer.Localize(CType(ObjectValue, [Enum]))
                    ElseIf Evaluator.ResultType Is GetType(Boolean) Then
                        Text = Localizer.Localize(CBool(ObjectValue))
                    ElseIf Evaluator.ResultType Is GetType(TimeSpan) Then
                        Text = Localizer.Localize(CType(ObjectValue, TimeSpan))
                    Else
                        Text = Localizer.Localize(CStr(ObjectValue))
                    End If
                Else
                    ' When no value can be obtained, the raw formula text is shown instead.
                    Text = Formula
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub UpdateData()
        Try

            If Evaluator IsNot Nothing Then
                ' Evaluation runs on the caller's thread; only the label update is marshalled to
                ' the UI thread.
                Evaluator.Evaluate()

                Me.InvokeIfRequired(Sub()
                                        Try
                                            UpdateLabel()
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateLabel()
        Try
            Dim ObjectValue As Object = Evaluator.Value

            If Not ObjectValue Is Nothing Then

                ' The enum check must come first, because the type-equality checks below would not
                ' catch enum types. Date values pass TextPattern to Localizer, while Integer and
                ' Double use .NET format strings. For example, 12.345 with "0.0" shows "12.3", and
                ' an empty or Nothing pattern gives the general format.
                If Evaluator.ResultType.IsEnum Then
                    Text = Localizer.Localize(CType(ObjectValue, [Enum]))
                ElseIf Evaluator.ResultType Is GetType(Boolean) Then
                    Text = Localizer.Localize(CBool(ObjectValue))
                ElseIf Evaluator.ResultType Is GetType(TimeSpan) Then
                    Text = Localizer.Localize(CType(ObjectValue, TimeSpan))
                ElseIf Evaluator.ResultType Is GetType(Date) Then
                    Text = Localizer.Localize(CDate(ObjectValue), TextPattern)
                ElseIf Evaluator.ResultType Is GetType(Integer) Then
                    Text = CInt(ObjectValue).ToString(TextPattern)
                ElseIf Evaluator.ResultType Is GetType(Double) Then
                    Text = CDbl(ObjectValue).ToString(TextPattern)
                Else
                    Text = ObjectValue.ToString
                End If

            Else
                ' A Nothing value blanks the label, and SetLabelsColour then resets the colour it
                ' controls.
                Text = String.Empty
            End If

            SetLabelsColour(ObjectValue)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours affect only one channel: the back colour when BackcolourByRanges is set, otherwise
    ''' the fore colour. Color.Empty from ColorOf means no range matched, so that channel returns to
    ''' its default.
    ''' </summary>
    Private Sub SetLabelsColour(Value As Object)
        Try
            If Value IsNot Nothing Then
                Dim RangeColor As Color = Conditions.ColorOf(Value)

                If BackcolourByRanges Then
                    If RangeColor = Color.Empty Then
                        LabelControl.ResetBackColor()
                    Else
                        LabelControl.BackColor = RangeColor
                    End If
                Else
                    If RangeColor = Color.Empty Then
                        LabelControl.ResetForeColor()
                    Else
                        LabelControl.ForeColor = RangeColor
                    End If
                End If
            Else
                If BackcolourByRanges Then
                    LabelControl.ResetBackColor()
                Else
                    LabelControl.ResetForeColor()
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MenuDesigner_Click(sender As Object, e As EventArgs) Handles MenuDesigner.ItemClick
        ' The popup is closed before the modal dialog opens.
        ControlPopupMenu.HidePopup()

        Try
            ' Using disposes the designer on every path. The current TextPattern is passed in
            ' first so the dialog starts from the existing setting.
            Using MyDesigner As New Label_Designer(Me)
                MyDesigner.TextPattern = Me.TextPattern
                If CCAdministrationShared.SharedFunctions.ShowDialog(MyDesigner) = DialogResult.OK Then
                    ' Assigning Formula recompiles and redisplays immediately. LabelFont keeps
                    ' only the family name; the style comes back through the getters, which read
                    ' LabelControl.Font.
                    Formula = MyDesigner.Formula
                    TextPattern = MyDesigner.TextPattern
                    LabelFont = MyDesigner.Font.FontFamily.Name

                    LabelControl.Font = MyDesigner.Font
                    Alignment = CType(MyDesigner.AlignmentCB.SelectedItem, HorzAlignment)

                    BackcolourByRanges = MyDesigner.BackgroundColorByRangesCB.Checked
                    If MyDesigner.BackgroundColorByRangesCB.Checked Then
                        ' In range mode the background starts transparent until SetLabelsColour
                        ' applies a range colour.
                        LabelControl.BackColor = Color.Transparent
                    Else
                        LabelControl.BackColor = MyDesigner.BackgroundColor
                    End If

                    ' Each case matches the exact closed generic editor type and casts to it to
                    ' read the typed Conditions. Any other editor type falls to Case Else, which
                    ' reads the property late-bound by the name "Conditions".
                    Select Case MyDesigner.ConditionsEditor.GetType
                        Case GetType(ConditionsEditor(Of Date))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of Date)).Conditions
                        Case GetType(ConditionsEditor(Of TimeSpan))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions
                        Case GetType(ConditionsEditor(Of Integer))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of Integer)).Conditions
                        Case GetType(ConditionsEditor(Of Double))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of Double)).Conditions
                        Case GetType(ConditionsEditor(Of Boolean))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions
                        Case GetType(ConditionsEditor(Of String))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of String)).Conditions
                        Case GetType(ConditionsEditor(Of AlarmSystem.AlarmConsumer))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of AlarmSystem.AlarmConsumer)).Conditions
                        Case GetType(ConditionsEditor(Of AlarmSystem.AlarmState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of AlarmSystem.AlarmState)).Conditions
                        Case GetType(ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.AgentErrorType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.AgentErrorType)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.IntrusionMode))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.IntrusionMode)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.ChannelType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ChannelType)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.ConversationState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ConversationState)).Conditions
                        Case GetType(ConditionsEditor(Of ConversationType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of ConversationType)).Conditions
                        Case GetType(ConditionsEditor(Of SwyxWareRelated.ChannelState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of SwyxWareRelated.ChannelState)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.MediastreamMode))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.MediastreamMode)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.DTMFMode))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.DTMFMode)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.OutboundContactState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.OutboundContactState)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.PbxType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.PbxType)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.PickMode))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.PickMode)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.ServerState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ServerState)).Conditions
                        Case GetType(ConditionsEditor(Of wellevex.ServerType))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of wellevex.ServerType)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.SpecialActivity))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SpecialActivity)).Conditions
                        Case GetType(ConditionsEditor(Of SwyxWareRelated.DisconnectReason))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of SwyxWareRelated.DisconnectReason)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.TransferState))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.TransferState)).Conditions
                        Case GetType(ConditionsEditor(Of GeneralEnums.VirtualQueueMode))
                            Conditions = CType(MyDesigner.ConditionsEditor, ConditionsEditor(Of GeneralEnums.VirtualQueueMode)).Conditions
                        Case Else
                            Conditions = CType(CallByName(MyDesigner.ConditionsEditor, "Conditions", CallType.Get), VellaTo.Wallboard.ConditionsBase)
                    End Select

                End If
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub LabelControl_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles LabelControl.GiveFeedback
        ' The label's drag feedback, mouse-down and mouse-up events are passed on as this
        ' control's own events, so handlers attached to the wallboard control also see actions on
        ' the inner label.
        OnGiveFeedback(e)
    End Sub

    Private Sub LabelControl_MouseDown(sender As Object, e As MouseEventArgs) Handles LabelControl.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub LabelControl_MouseUp(sender As Object, e As MouseEventArgs) Handles LabelControl.MouseUp
        OnMouseUp(e)
    End Sub

    Private Sub WallboardLabelControl_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Whenever visibility changes under a named parent, the "TXT" placeholder goes through the
        ' Text setter, and the scroll handler then stops rotating until real text replaces it.
        If Parent IsNot Nothing AndAlso Parent.Name <> String.Empty Then Text = "TXT"
    End Sub

    Public Sub New()
        Try
            InitializeComponent()
            ' The control's Name is taken from WallboardControlGUID after the designer
            ' initialisation has run.
            Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        ' Errors from stopping the timer are swallowed so that MyBase.Finalize in the Finally
        ' block always runs.
        Try
            Try
                If ScrollTimer IsNot Nothing Then ScrollTimer.Stop()
            Catch ex As Exception
            End Try
        Finally
            MyBase.Finalize()
        End Try
    End Sub

#End Region

End Class
