' Shows the value of a user formula on a DevExpress digital gauge, colours it through configurable
' conditions and scrolls text that is longer than the gauge's digit count. Setting FormulaString
' compiles it against the symbols of filteredWallboardData into a Parser and Evaluator. UpdateData
' evaluates that formula, then UpdateControl runs on the UI thread to pick the colour, turn the
' value into text and either show it or start the one-shot ScrollTimer. ScrollTimer_Elapsed moves
' a window across the text and restarts the timer. The gauge layout travels through serialization
' as LayoutByteArray, and ShowWizard edits the layout, formula and conditions.
#Region "Imports"

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Primitive
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports DevExpress.XtraGauges.Win.Wizard
Imports wellevex.MCCParser
Imports VellaTo
Imports VellaTo.AlarmSystem
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Wallboard
Imports System.ComponentModel
Imports System.IO
Imports System.Timers
Imports ProtoBuf
Imports wellevex.Localization
Imports CCAdministrationShared

#End Region

<Serializable, ProtoContract>
Public Class WallboardDigitalControl
    Inherits WallboardControl
    Implements IFormula


#Region "Ctor"

    Public Sub New()

        Try
            InitializeComponent()
            ' Gives the control the same WallboardControlGUID value that TraceString reports, so
            ' traced entries can be matched to the control on screen.
            Me.Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub


#End Region

#Region "Fields & Properties"

    ''' <summary>
    ''' Created on demand in UpdateControl and then reused. WithEvents lets the Handles clause on
    ''' ScrollTimer_Elapsed attach once the field is assigned. The timer is one-shot, so
    ''' ScrollTimer_Elapsed must restart it for each further scroll step.
    ''' </summary>
    Private WithEvents ScrollTimer As System.Timers.Timer
    ''' <summary>
    ''' Content brush captured after deserialization. It is put back whenever no condition colour
    ''' applies or the value is Nothing; while it is Nothing a condition colour, once set, stays on
    ''' the gauge.
    ''' </summary>
    Private DefaultBrush As BrushObject

    Private _Formula As String = String.Empty

    ''' <summary>
    ''' Maps an evaluated value to a colour through ColorOf. ShowWizard replaces the whole object
    ''' rather than editing it.
    ''' </summary>
    <ProtoMember(103), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Conditions As ConditionsBase = New ConditionsBase

    Public Event OnFormulaChanged(ByVal Formula As String)
    ''' <summary>
    ''' The setter acts only on a real change. It compiles the new formula and then raises
    ''' OnFormulaChanged, so listeners see a formula that already has its Parser and Evaluator
    ''' rebuilt.
    ''' </summary>
    <ProtoMember(100), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property FormulaString As String Implements IFormula.FormulaString
        Get
            Return _Formula
        End Get
        Set(ByVal value As String)
            If _Formula <> value Then
                _Formula = value
                If FormulaString IsNot String.Empty Then
                    CompileExpression()
                End If
                RaiseEvent OnFormulaChanged(FormulaString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serialized gauge layout. BeforeSerialization fills it and AfterDeserialization reads it back
    ''' into GaugeControl.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ProtoMember(101)> Public Property LayoutByteArray As Byte()

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property Parser As ExpressionParser
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property Evaluator As ExpressionEvaluator

    Private DigitDiff As Integer = 0
    Private IndicationString As String = String.Empty
    ''' <summary>
    ''' 1-based start position of the scroll window in the doubled text. It is increased before each
    ''' frame and set back to 0 after the last frame, so Mid never gets position 0.
    ''' </summary>
    Private ElapsedCounter As Integer = 0
    ''' <summary>
    ''' Number of blanks placed between the end of the scrolling text and its repeat, so the loop
    ''' shows a visible gap.
    ''' </summary>
    Private Const SpacersCount As Integer = 4

#End Region

#Region "WallboardControl - Methods"

    ''' <summary>
    ''' One line for tracing: formula, parser error if any, the text now on the gauge and the
    ''' runtime type of the value.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overrides ReadOnly Property TraceString As String
        Get
            Return wellevex.Tracing.Trace.CreateString("Digital ", WallboardControlGUID, ", ", FormulaString,
                                      If(String.IsNullOrEmpty(ErrorString), String.Empty, ", Error: " & ErrorString), ", Value: ", DigitalGauge1.Text, If(Me.ValueTypeString Is String.Empty, String.Empty, " (" & Me.ValueTypeString & ") "))
        End Get
    End Property

    ''' <summary>
    ''' The gauge belongs to the UI thread, so the layout is saved through InvokeIfRequired. ToArray
    ''' copies the whole stream whatever its position.
    ''' </summary>
    Public Overrides Sub BeforeSerialization()
        Try
            Me.InvokeIfRequired(
                Sub()
                    Using MemStr As New MemoryStream With {.Position = 0}
                        GaugeControl.SaveLayoutToStream(MemStr)
                        LayoutByteArray = MemStr.ToArray()
                    End Using
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The layout is restored only when bytes exist. DefaultBrush is read after the restore so it
    ''' holds the restored appearance rather than the designer default.
    ''' </summary>
    Public Overrides Sub AfterDeserialization()
        Try
            Me.InvokeIfRequired(
                Sub()
                    If LayoutByteArray IsNot Nothing AndAlso LayoutByteArray.Length > 0 Then
                        GaugeControl.RestoreLayoutFromStream(New MemoryStream(LayoutByteArray) With {.Position = 0})
                    End If
                    DefaultBrush = DigitalGauge1.AppearanceOn.ContentBrush
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parser and Evaluator are cleared first. With an empty formula or no filteredWallboardData
    ''' both stay Nothing, so UpdateData evaluates nothing and ErrorString is empty. If Compile
    ''' throws, Parser stays set while Evaluator stays Nothing, so ErrorString can still report the
    ''' parser's error.
    ''' </summary>
    Public Overrides Sub CompileExpression() Implements IFormula.Compile
        Try
            Parser = Nothing
            Evaluator = Nothing
            If FormulaString IsNot Nothing AndAlso FormulaString <> String.Empty AndAlso filteredWallboardData IsNot Nothing Then
                Parser = New ExpressionParser(FormulaString, filteredWallboardData.Symbols, Nothing)
                Parser.Compile()
                Evaluator = Parser.GetExpressionEvaluator
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public ReadOnly Property ErrorString As String Implements IFormula.ErrorString
        Get
            If Parser IsNot Nothing Then
                Return Parser.ErrorString
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Runtime type name of the last evaluated value, for example "System.Int32". It is empty
    ''' before the first evaluation or when the result is Nothing.
    ''' </summary>
    Public ReadOnly Property ValueTypeString As String
        Get
            If Evaluator IsNot Nothing AndAlso Evaluator.Value IsNot Nothing Then
                Return Evaluator.Value.GetType.ToString
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Evaluation runs on the calling thread, and only the gauge update is marshalled to the UI
    ''' thread. The inner Try keeps exceptions from the marshalled delegate inside that delegate.
    ''' </summary>
    Public Overrides Sub UpdateData()
        Try
            If Evaluator IsNot Nothing Then
                Evaluator.Evaluate()
            End If
            Me.InvokeIfRequired(
                Sub()
                    Try
                        UpdateControl()
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only on the UI thread. It changes nothing when there is no Evaluator, so the gauge
    ''' keeps its last text.
    ''' </summary>
    Private Sub UpdateControl()

        If Evaluator IsNot Nothing Then
            Try
                Dim Ref = Evaluator.Value
                If Ref IsNot Nothing Then
                    ' Color.Empty means no condition matched this value.
                    Dim cColor As Color = Conditions.ColorOf(Ref)

                    If cColor = Color.Empty Then
                        If DefaultBrush IsNot Nothing Then
                            DigitalGauge1.AppearanceOn.ContentBrush = DefaultBrush
                        End If
                    Else
                        DigitalGauge1.AppearanceOn.ContentBrush = New SolidBrushObject(cColor)
                    End If

                    ' If holds an enum, try to localize its members
                    If Evaluator.ResultType.IsEnum Then
                        IndicationString = Localizer.Localize(DirectCast(Ref, [Enum]))
                    ElseIf Evaluator.ResultType Is GetType(Boolean) Then
                        IndicationString = Localizer.Localize(CType(Ref, Boolean))
                    ElseIf Evaluator.ResultType Is GetType(TimeSpan) Then
                        IndicationString = Localizer.Localize(CType(Ref, TimeSpan))
                    ElseIf Evaluator.ResultType Is GetType(Date) Then
                        IndicationString = Localizer.Localize(CType(Ref, Date))
                    Else
                        IndicationString = Ref.ToString
                    End If

                    ' Example: with DigitCount 8 and "WaitingCalls" (12 characters) the text
                    ' overflows, so it is not written here. The first frame appears when the timer
                    ' fires 250 ms later.
                    If IndicationString.Length > DigitalGauge1.DigitCount Then
                        DigitDiff = (IndicationString.Length) - DigitalGauge1.DigitCount
                        If ScrollTimer Is Nothing Then
                            ScrollTimer = New System.Timers.Timer
                            ' A 250 ms step with AutoReset False: each tick restarts the timer
                            ' only after its frame is drawn, so ticks cannot pile up on the UI
                            ' thread.
                            ScrollTimer.Interval = 250
                            ScrollTimer.AutoReset = False
                            ScrollTimer.Start()
                        Else
                            ScrollTimer.Start()
                        End If
                    Else
                        ' Text that fits is shown directly and scrolling stops. ElapsedCounter
                        ' keeps its value, so a later overflow goes on from that position.
                        DigitalGauge1.Text = IndicationString
                        If ScrollTimer IsNot Nothing Then
                            ScrollTimer.Stop()
                        End If
                    End If
                Else
                    ' A Nothing result clears the display and returns to the default look.
                    DigitalGauge1.Text = String.Empty
                    If DefaultBrush IsNot Nothing Then DigitalGauge1.AppearanceOn.ContentBrush = DefaultBrush
                    If ScrollTimer IsNot Nothing Then ScrollTimer.Stop()
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If

    End Sub

    Public Overrides Sub ShowWizard()
        Try
            ' Expects the first gauge to be the digital gauge this control shows.
            Dim Gauge As DigitalGauge = GaugeControl.Gauges(0)
            Using Dialog As New GaugeDesignerForm(Gauge)
                Dim OverviewPage As Object
                Dim BackgroundLayerPage As Object
                Dim EffectLayerPage As Object
                Dim LabelsPage As Object
                ' Each layer page is built inside Try. If building it throws, the matching
                ' collection is cleared and the page is built again over an empty collection, so
                ' the dialog still opens.
                Try
                    OverviewPage = New DigitalGaugeOverviewDesignerPage(Localizer.Localize("DigitalGauge"))
                Catch ex As Exception
                    OverviewPage = New DigitalGaugeOverviewDesignerPage(Localizer.Localize("DigitalGauge"))
                End Try
                Try
                    BackgroundLayerPage = New PrimitiveCustomizationDesignerPage(Of DigitalBackgroundLayerComponent)(1, Localizer.Localize("Backgrounds"), Gauge.BackgroundLayers.ToArray(), Gauge)
                Catch ex As Exception
                    Gauge.BackgroundLayers.Clear()
                    BackgroundLayerPage = New PrimitiveCustomizationDesignerPage(Of DigitalBackgroundLayerComponent)(1, Localizer.Localize("Backgrounds"), Gauge.BackgroundLayers.ToArray(), Gauge)
                End Try
                Try
                    EffectLayerPage = New PrimitiveCustomizationDesignerPage(Of DigitalEffectLayerComponent)(2, Localizer.Localize("Effects"), Gauge.EffectLayers.ToArray(), Gauge)
                Catch ex As Exception
                    Gauge.EffectLayers.Clear()
                    EffectLayerPage = New PrimitiveCustomizationDesignerPage(Of DigitalEffectLayerComponent)(2, Localizer.Localize("Effects"), Gauge.EffectLayers.ToArray(), Gauge)
                End Try
                Try
                    LabelsPage = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(3, Localizer.Localize("Labels"), Gauge.Labels.ToArray(), Gauge)
                Catch ex As Exception
                    Gauge.Labels.Clear()
                    LabelsPage = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(3, Localizer.Localize("Labels"), Gauge.Labels.ToArray(), Gauge)
                End Try

                Dim FormulaPage As New FormulaDesignerPage(1, 4, Localizer.Localize("Formula"), Me)
                Dim Digit As New DigitCountDesigner(1, 5, Localizer.Localize("DigitDesign"), Gauge)
                Dim RangesPage As New DigitalRangesDesigner(1, 6, Localizer.Localize("Ranges"), Me)

                ' The order of this array matters: after the dialog closes, index 6 is read as the
                ' ranges page and index 4 as the formula page.
                Dialog.Pages = {OverviewPage, BackgroundLayerPage, EffectLayerPage, LabelsPage, FormulaPage, Digit, RangesPage}
                If SharedFunctions.ShowDialog(Dialog) = DialogResult.OK Then
                    Dim RangesEditorPage As DigitalRangesDesigner = CType(Dialog.Pages.ElementAt(6), DigitalRangesDesigner)
                    If RangesEditorPage.ConditionsEditor IsNot Nothing Then
                        ' Matches the exact runtime type of the editor, so each known generic
                        ' ConditionsEditor is cast directly to take its Conditions.
                        Select Case RangesEditorPage.ConditionsEditor.GetType()
                            Case GetType(ConditionsEditor(Of DateTime))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of DateTime)).Conditions
                            Case GetType(ConditionsEditor(Of TimeSpan))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions
                            Case GetType(ConditionsEditor(Of Integer))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of Integer)).Conditions
                            Case GetType(ConditionsEditor(Of Double))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of Double)).Conditions
                            Case GetType(ConditionsEditor(Of Boolean))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions
                            Case GetType(ConditionsEditor(Of String))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of String)).Conditions
                            Case GetType(ConditionsEditor(Of AlarmConsumer))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of AlarmConsumer)).Conditions
                            Case GetType(ConditionsEditor(Of AlarmState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of AlarmState)).Conditions
                            Case GetType(ConditionsEditor(Of PerformanceIndicatorType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of PerformanceIndicatorType)).Conditions
                            Case GetType(ConditionsEditor(Of AgentErrorType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of AgentErrorType)).Conditions
                            Case GetType(ConditionsEditor(Of IntrusionMode))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of IntrusionMode)).Conditions
                            Case GetType(ConditionsEditor(Of ChannelType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of ChannelType)).Conditions
                            Case GetType(ConditionsEditor(Of ConversationState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of ConversationState)).Conditions
                            Case GetType(ConditionsEditor(Of ConversationType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of ConversationType)).Conditions
                            Case GetType(ConditionsEditor(Of ChannelState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of ChannelState)).Conditions
                            Case GetType(ConditionsEditor(Of MediastreamMode))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of MediastreamMode)).Conditions
                            Case GetType(ConditionsEditor(Of DTMFMode))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of DTMFMode)).Conditions
                            Case GetType(ConditionsEditor(Of OutboundContactState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of OutboundContactState)).Conditions
                            Case GetType(ConditionsEditor(Of OutboundConversationSuccessState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of OutboundConversationSuccessState)).Conditions
                            Case GetType(ConditionsEditor(Of PbxType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of PbxType)).Conditions
                            Case GetType(ConditionsEditor(Of PickMode))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of PickMode)).Conditions
                            Case GetType(ConditionsEditor(Of ServerState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of ServerState)).Conditions
                            Case GetType(ConditionsEditor(Of wellevex.ServerType))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of wellevex.ServerType)).Conditions
                            Case GetType(ConditionsEditor(Of SpecialActivity))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of SpecialActivity)).Conditions
                            Case GetType(ConditionsEditor(Of DisconnectReason))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of DisconnectReason)).Conditions
                            Case GetType(ConditionsEditor(Of TransferState))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of TransferState)).Conditions
                            Case GetType(ConditionsEditor(Of VirtualQueueMode))
                                Conditions = DirectCast(RangesEditorPage.ConditionsEditor, ConditionsEditor(Of VirtualQueueMode)).Conditions
                            Case Else
                                ' Any other editor type has its Conditions property read by late
                                ' binding through CallByName. This needs the property to exist and
                                ' to return a ConditionsBase.
                                Conditions = CType(CallByName(RangesEditorPage.ConditionsEditor, "Conditions", CallType.Get), ConditionsBase)
                        End Select
                    End If
                Else
                    ' When the dialog is not confirmed, the formula is taken from the formula
                    ' page's OrgFormula and compiled again.
                    Dim FormulaRef As FormulaDesignerPage = CType(Dialog.Pages.ElementAt(4), FormulaDesignerPage)
                    FormulaString = FormulaRef.FormulaEditior.OrgFormula
                    CompileExpression()
                End If
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Eventhandler"

    ''' <summary>
    ''' Only hides the base control's popup menu.
    ''' </summary>
    Private Sub MenuDesigner_Click(sender As Object, e As EventArgs) Handles MenuDesigner.ItemClick

        Try
            MyBase.ControlPopupMenu.HidePopup()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The gauge covers the control's surface, so its drag feedback and mouse events are passed to
    ''' the control's own handlers as if they had happened on the control.
    ''' </summary>
    Private Sub GaugeControl1_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles GaugeControl.GiveFeedback
        MyBase.OnGiveFeedback(e)
    End Sub

    Private Sub GaugeControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles GaugeControl.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub GaugeControl1_MouseUp(sender As Object, e As MouseEventArgs) Handles GaugeControl.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' System.Timers.Timer fires on a worker thread, so the frame is drawn through
    ''' InvokeIfRequired. Without a window handle nothing happens and the timer is not restarted, so
    ''' scrolling stays stopped until UpdateControl starts it again.
    ''' </summary>
    Private Sub ScrollTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles ScrollTimer.Elapsed
        Try
            If IsHandleCreated Then
                Me.InvokeIfRequired(
                    Sub()
                        Try
                            ' The value may have shrunk since the timer started. Then this
                            ' returns, and the Finally block also skips the restart.
                            If IndicationString.Length <= DigitalGauge1.DigitCount Then Return
                            Try
                                ElapsedCounter += 1
                                DigitalGauge1.Text = GetStringWithPointer(ElapsedCounter)
                                ' Example: with "ABCDEFGHIJ" and 8 digits, frames 1 to 14 are
                                ' shown. Frame 14 is " ABCDEFG", then the counter goes to 0, so
                                ' the next frame is 1, "ABCDEFGH", again.
                                If ElapsedCounter >= (IndicationString.Length + SpacersCount) Then
                                    ElapsedCounter = 0
                                End If
                            Catch ex As Exception
                                Trace.Error(ex)
                            End Try
                        Finally
                            Try
                                ' Restarts the one-shot timer only while the text still overflows.
                                ' Because this is in Finally, a failed frame does not stop the
                                ' scrolling.
                                If ScrollTimer IsNot Nothing AndAlso IndicationString.Length > DigitalGauge1.DigitCount Then
                                    ScrollTimer.Start()
                                End If
                            Catch ex As Exception
                                Trace.Error(ex)
                            End Try
                        End Try
                    End Sub)
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the text, SpacersCount blanks and the text again, then cuts out DigitCount characters
    ''' starting at the 1-based Pointer. Since the text is longer than DigitCount, the largest
    ''' Pointer, text length plus SpacersCount, still leaves a full window.
    ''' </summary>
    Private Function GetStringWithPointer(ByVal Pointer As Integer) As String
        Dim Spacer As String = StrDup(SpacersCount, " ")
        Dim pString As String = IndicationString & Spacer & IndicationString
        Try
            pString = Mid(pString, Pointer, DigitalGauge1.DigitCount)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return pString
    End Function

    Private Sub WallboardDigitalControl_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Once the control sits in a named parent it shows "0000" until the next UpdateControl
        ' writes real text.
        If Parent IsNot Nothing AndAlso Parent.Name <> String.Empty Then
            DigitalGauge1.Text = "0000"
        End If
    End Sub

#End Region

#Region "Destructor"

    ''' <summary>
    ''' Stops the scroll timer so it does not tick into a finalized control. Exceptions are dropped
    ''' so the finalizer never throws.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If ScrollTimer IsNot Nothing Then
                ScrollTimer.Stop()
            End If
        Catch ex As Exception
        End Try
        MyBase.Finalize()

    End Sub

#End Region

End Class
