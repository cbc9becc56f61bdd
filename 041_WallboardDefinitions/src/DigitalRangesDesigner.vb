' Provides a gauge designer wizard page for editing the value conditions of a wallboard digital
' control, choosing a typed conditions editor that matches the type the control's evaluator
' produces. The constructor stores the control and builds the editor at once, and every visibility
' change builds it again. SetRanges reads the evaluator's result type and maps it to one
' ConditionsEditor(Of T). It loads that editor with the control's existing conditions, or with an
' empty set when those cannot be taken over, and docks it to fill the page. Enum result types go
' through AddConditionsEditor, which has one branch per supported enum, and errors along the way
' are written to the trace log rather than raised.
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports VellaTo
''' <summary>
''' Inherits the DevExpress designer page base so the gauge designer wizard can host it; the
''' overridden members below are what the wizard queries and calls.
''' </summary>
Public Class DigitalRangesDesigner
    Inherits DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage
    ''' <summary>
    ''' Holds whichever ConditionsEditor(Of T) is currently on the page; it is typed as Object
    ''' because the element type follows the evaluator's result type, so every use casts it to
    ''' Control or to the matching generic type. Being public, outside code sees the instance change
    ''' each time SetRanges rebuilds it.
    ''' </summary>
    Public WithEvents ConditionsEditor As Object

    Private Gauge As DigitalGauge
    ''' <summary>
    ''' The control whose Parser, Evaluator and Conditions drive SetRanges; it is assigned only in
    ''' the constructor.
    ''' </summary>
    Private WithEvents WallboardDigitalControl As WallboardDigitalControl = Nothing

    Protected Overrides Sub ApplyChanges()
        Try
        Catch ex As Exception
            ' Exceptions in these overrides are logged and swallowed, so the wizard never receives
            ' an error from them.
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides ReadOnly Property IsAllowed() As Boolean
        Get

            ' The wizard may always offer this page, whatever the gauge.
            Return True

        End Get
    End Property

    Protected Overrides ReadOnly Property IsHidden() As Boolean
        Get
            ' The page is never hidden from the wizard's page list.
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property IsModified() As Boolean
        Get
            ' Answers True on every query, so the page counts as modified even before any edit is
            ' made.
            Return True
        End Get
    End Property

    Protected Overrides Sub LayoutChanged()
        Try
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub OnCreate()
        Try
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub OnDispose()
        Try
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub OnSetDesignerControl(designer As DevExpress.XtraGauges.Win.Wizard.GaugeDesignerControl)
        Try
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The DigitalGauge parameter is the wallboard control, not a DevExpress gauge; SetRanges runs
    ''' here so the page already holds an editor before it is first shown.
    ''' </summary>
    Public Sub New(ByVal group As Integer, ByVal index As Integer, ByVal caption As String, DigitalGauge As WallboardDigitalControl)
        ' Group, index and caption are passed on to the base page unchanged.
        MyBase.New(group, index, caption, Nothing)
        Try
            Me.Gauge = Gauge
            Me.WallboardDigitalControl = DigitalGauge
            SetRanges()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the page's editor with one typed to the evaluator's current result type. Because it
    ''' runs from the constructor and on every visibility change, the editor is reloaded each time
    ''' from the conditions stored on the control.
    ''' </summary>
    Private Sub SetRanges()
        Try
            ' Only an expression that parsed without errors gives a usable result type; when
            ' ErrorString is not empty, nothing is removed or built and any earlier editor stays
            ' on the page.
            If Me.WallboardDigitalControl.Parser.ErrorString = String.Empty Then
                ' The old editor is taken off the page and disposed before its replacement is
                ' built, so repeated visibility changes do not stack editors on top of each other.
                Me.Controls.Remove(ConditionsEditor)
                If ConditionsEditor IsNot Nothing Then CType(ConditionsEditor, Control).Dispose()
                ' Select Case on a Type compares type identity, and the cases fold related .NET
                ' types onto fewer editors: Date and DateTime share one, Short goes to the Integer
                ' editor, and Single and Long go to the Double editor.
                Select Case Me.WallboardDigitalControl.Evaluator.ResultType
                    Case GetType(DateTime), GetType(Date)
                        ConditionsEditor = New ConditionsEditor(Of Date)
                        Try
                            ' If the stored conditions cannot be cast to Conditions(Of Date), for
                            ' instance because they were built while the expression produced an
                            ' Integer, the cast throws and the catch below starts the editor with
                            ' an empty set instead.
                            CType(ConditionsEditor, ConditionsEditor(Of Date)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of Date))
                        Catch ex As Exception
                            ' The fresh set is empty, so the user starts without conditions
                            ' whenever the old ones could not be taken over.
                            CType(ConditionsEditor, ConditionsEditor(Of Date)).Conditions = New Wallboard.Conditions(Of Date)
                        End Try
                    Case GetType(TimeSpan)
                        ConditionsEditor = New ConditionsEditor(Of TimeSpan)
                        Try
                            CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of TimeSpan))
                        Catch ex As Exception
                            CType(ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions = New Wallboard.Conditions(Of TimeSpan)
                        End Try
                    ' Integer and Int32 name the same type, so this case matches 16-bit and 32-bit
                    ' integers.
                    Case GetType(Short), GetType(Integer), GetType(Int32)
                        ConditionsEditor = New ConditionsEditor(Of Integer)
                        Try
                            CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of Integer))
                        Catch ex As Exception
                            CType(ConditionsEditor, ConditionsEditor(Of Integer)).Conditions = New Wallboard.Conditions(Of Integer)
                        End Try
                    ' Long results are edited as Double, so the stored set must already be a
                    ' Conditions(Of Double) for it to be kept.
                    Case GetType(Double), GetType(Single), GetType(Long)
                        ConditionsEditor = New ConditionsEditor(Of Double)
                        Try
                            CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of Double))
                        Catch ex As Exception
                            CType(ConditionsEditor, ConditionsEditor(Of Double)).Conditions = New Wallboard.Conditions(Of Double)
                        End Try
                    Case GetType(Boolean)
                        ConditionsEditor = New ConditionsEditor(Of Boolean)
                        Try
                            CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of Boolean))
                        Catch ex As Exception
                            CType(ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions = New Wallboard.Conditions(Of Boolean)
                        End Try
                    ' Every result type not matched above, apart from enums, falls through to the
                    ' String editor; a Decimal or Byte result, for example, gets a
                    ' ConditionsEditor(Of String).
                    Case Else
                        If WallboardDigitalControl.Evaluator.ResultType.IsEnum Then
                            ' A generic editor needs a compile-time type argument, so each known
                            ' enum is mapped by hand in AddConditionsEditor; an enum it does not
                            ' list yields Nothing here.
                            ConditionsEditor = AddConditionsEditor(WallboardDigitalControl.Evaluator.ResultType)
                        Else
                            ConditionsEditor = New ConditionsEditor(Of String)
                            Try
                                ' The same adopt-or-fall-back rule as the other branches applies:
                                ' the stored set is kept only if it is a Conditions(Of String).
                                CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = CType(WallboardDigitalControl.Conditions, Wallboard.Conditions(Of String))
                            Catch ex As Exception
                                CType(ConditionsEditor, ConditionsEditor(Of String)).Conditions = New Wallboard.Conditions(Of String)
                            End Try
                        End If
                End Select

                Dim valueType = Me.WallboardDigitalControl.Evaluator.ResultType

                ' Docked to fill, the editor takes the whole client area of the page.
                CType(ConditionsEditor, Control).Dock = DockStyle.Fill
                ' The editor is added only after its type and its conditions are both settled.
                Me.Controls.Add(ConditionsEditor)
                Try
                Catch ex As Exception
                    GeneralTrace.Trace.Error(ex)
                End Try
            End If

        Catch ex As Exception
            ' A failure after the old editor was removed leaves the page without an editor until
            ' the next call to SetRanges succeeds.
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a ConditionsEditor for one of a fixed list of enum types, following the pattern used
    ''' in SetRanges: adopt the control's conditions if they convert to that enum type, otherwise
    ''' start from an empty set of that type. The return type is Object because each branch yields a
    ''' different generic type.
    ''' </summary>
    Private Function AddConditionsEditor(Type As Type) As Object
        Try
            ' Each case must name the enum type exactly; a new enum result type needs its own case
            ' here, or this function returns Nothing for it.
            Select Case Type
                Case GetType(AlarmSystem.AlarmConsumer)
                    Dim ce As New ConditionsEditor(Of AlarmSystem.AlarmConsumer)
                    Try
                        ' The assignment converts Conditions implicitly at run time; if the stored
                        ' set belongs to another element type, the conversion throws and the catch
                        ' supplies an empty set.
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of AlarmSystem.AlarmConsumer)
                    End Try
                    ' Each branch returns straight out of the Select, so only an unmatched type or
                    ' an exception reaches the final Return Nothing.
                    Return ce
                Case GetType(AlarmSystem.AlarmState)
                    Dim ce As New ConditionsEditor(Of AlarmSystem.AlarmState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of AlarmSystem.AlarmState)
                    End Try
                    Return ce
                Case GetType(AlarmSystem.PerformanceIndicatorType)
                    Dim ce As New ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of AlarmSystem.PerformanceIndicatorType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.AgentErrorType)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.AgentErrorType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.AgentErrorType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.IntrusionMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.IntrusionMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.IntrusionMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.ChannelType)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.ChannelType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.ChannelType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.ConversationState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.ConversationState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.ConversationState)
                    End Try
                    Return ce
                Case GetType(ConversationType)
                    Dim ce As New ConditionsEditor(Of ConversationType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of ConversationType)
                    End Try
                    Return ce
                ' The enum cases draw on several namespaces, and each one is matched by its full
                ' type, so two enums with the same simple name stay distinct.
                Case GetType(SwyxWareRelated.ChannelState)
                    Dim ce As New ConditionsEditor(Of SwyxWareRelated.ChannelState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of SwyxWareRelated.ChannelState)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.MediastreamMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.MediastreamMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.MediastreamMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.DTMFMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.DTMFMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.DTMFMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.OutboundContactState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.OutboundContactState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.OutboundContactState)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.OutboundConversationSuccessState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.OutboundConversationSuccessState)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.PbxType)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.PbxType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.PbxType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.PickMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.PickMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.PickMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.ServerState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.ServerState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.ServerState)
                    End Try
                    Return ce
                ' This type is handled exactly like the GeneralEnums cases: the conditions are
                ' adopted if they convert and are otherwise replaced with an empty set.
                Case GetType(wellevex.ServerType)
                    Dim ce As New ConditionsEditor(Of wellevex.ServerType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of wellevex.ServerType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.SpecialActivity)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.SpecialActivity)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.SpecialActivity)
                    End Try
                    Return ce
                Case GetType(SwyxWareRelated.DisconnectReason)
                    Dim ce As New ConditionsEditor(Of SwyxWareRelated.DisconnectReason)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of SwyxWareRelated.DisconnectReason)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.TransferState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.TransferState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.TransferState)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.VirtualQueueMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.VirtualQueueMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.VirtualQueueMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.CTIState)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.CTIState)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.CTIState)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.PBXLoginMode)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.PBXLoginMode)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.PBXLoginMode)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.SkillQualificationType)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.SkillQualificationType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.SkillQualificationType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.SpecialConversationAttachedDataType)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.SpecialConversationAttachedDataType)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.SpecialConversationAttachedDataType)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.SpecialPhoneClass)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.SpecialPhoneClass)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.SpecialPhoneClass)
                    End Try
                    Return ce
                Case GetType(GeneralEnums.SpecialVIPClass)
                    Dim ce As New ConditionsEditor(Of GeneralEnums.SpecialVIPClass)
                    Try
                        ce.Conditions = Me.WallboardDigitalControl.Conditions
                    Catch ex As Exception
                        ce.Conditions = New Wallboard.Conditions(Of GeneralEnums.SpecialVIPClass)
                    End Try
                    Return ce
            End Select
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached for an enum not listed above or after a logged exception; SetRanges then
        ' receives Nothing as its editor.
        Return Nothing
    End Function
    ''' <summary>
    ''' VisibleChanged fires both when the page is shown and when it is hidden, so the editor is
    ''' rebuilt from the control's stored conditions on each change and the previous instance is
    ''' disposed.
    ''' </summary>
    Private Sub DigitalRangesDesigner_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        SetRanges()
    End Sub
End Class
