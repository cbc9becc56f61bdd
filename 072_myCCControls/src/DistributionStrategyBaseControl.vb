' A DevExpress user control for editing distribution strategy settings for five channels (inbound
' calls, outbound calls, fax, e-mail and web chat) and for agent activity. The constructor
' localizes every caption and then walks the control tree so that each text editor accepts and
' shows whole numbers only. StrategyComposition and AgentActiviyComposition turn the "use for"
' selectors into integer bit masks and back, using the same bit for each channel everywhere. The
' per-channel strategy properties copy three weight editors and a check box to and from a
' Struct_StrategyComposition. All of these properties are hidden from the designer, so a host must
' set and read them in code after construction.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports System.Windows.Forms

Imports VellaTo
Imports wellevex.Localization.Localizer

''' <summary>
''' Holds no state of its own: every property reads from or writes to the child editors, selectors
''' and check boxes directly, so a getter always returns the values currently on screen.
''' </summary>
Public Class DistributionStrategyBaseControl


    ''' <summary>
    ''' InitializeComponent must run first, because the localization and masking steps below use the
    ''' child controls it creates.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TotalActivityLBL.Text = wellevex.Localization.Localizer.Localize("TotalActivityTimeWeight")
        ' The same resource key is used for matching rows in every channel group, so equal weights
        ' carry identical captions across the groups.
        TotalWrapupTimeLBL.Text = wellevex.Localization.Localizer.Localize("TotalWrapupTimeWeight")
        LongestInboundIdleLBL.Text = wellevex.Localization.Localizer.Localize("LongestIdleTimeWeight")
        TotalInboundConversationLBL.Text = wellevex.Localization.Localizer.Localize("TotalConversationTimeWeight")
        TotalInboundCallsLBL.Text = wellevex.Localization.Localizer.Localize("TotalCallsWeight")
        LongestOutboundIdle.Text = wellevex.Localization.Localizer.Localize("LongestIdleTimeWeight")
        TotalOutboundConversationLBL.Text = wellevex.Localization.Localizer.Localize("TotalConversationTimeWeight")
        TotalOutboundCallsLBL.Text = wellevex.Localization.Localizer.Localize("TotalCallsWeight")
        LongestFaxIdleLBL.Text = wellevex.Localization.Localizer.Localize("LongestIdleTimeWeight")
        TotalFaxHandlingLBL.Text = wellevex.Localization.Localizer.Localize("TotalConversationTimeWeight")
        TotalFaxesLBL.Text = wellevex.Localization.Localizer.Localize("TotalCallsWeight")
        LongestEMailIdleLBL.Text = wellevex.Localization.Localizer.Localize("LongestIdleTimeWeight")
        TotalEMailHandlingLBL.Text = wellevex.Localization.Localizer.Localize("TotalConversationTimeWeight")
        TotalEMailsLBL.Text = wellevex.Localization.Localizer.Localize("TotalCallsWeight")
        LongestChatIdleLBL.Text = wellevex.Localization.Localizer.Localize("LongestIdleTimeWeight")
        TotalChatHandlingLBL.Text = wellevex.Localization.Localizer.Localize("TotalConversationTimeWeight")
        TotalChatsLBL.Text = wellevex.Localization.Localizer.Localize("TotalCallsWeight")

        ' Group captions name the channel. The check boxes below use one resource key per channel,
        ' because each one sets the "register as last" flag for only its own strategy.
        InboundGB.Text = wellevex.Localization.Localizer.Localize("InboundCall")
        OutboundGB.Text = wellevex.Localization.Localizer.Localize("OutboundCall")
        AgentActivityGB.Text = wellevex.Localization.Localizer.Localize("AgentActivity")

        FaxGB.Text = wellevex.Localization.Localizer.Localize("Fax")
        EMailGB.Text = wellevex.Localization.Localizer.Localize("EMail")
        ChatGB.Text = wellevex.Localization.Localizer.Localize("WebChat")

        RegisterAgentsAsLastInboundEMailCB.Text = wellevex.Localization.Localizer.Localize("RegisterAgentsAsLastInboundEMail")
        RegisterAgentsAsLastInboundCallCB.Text = wellevex.Localization.Localizer.Localize("RegisterAgentsAsLastInboundCall")
        RegisterAgentsAsLastInboundFaxCB.Text = wellevex.Localization.Localizer.Localize("RegisterAgentsAsLastInboundFax")
        RegisterAgentsAsLastOutboundCallCB.Text = wellevex.Localization.Localizer.Localize("RegisterAgentsAsLastOutboundCall")
        RegisterAgentsAsLastWebChatCB.Text = wellevex.Localization.Localizer.Localize("RegisterAgentsAsLastWebChat")

        UpdateTextEditProperties(Me)  ' to avoid truncated "00" and "000"
    End Sub

    ''' <summary>
    ''' Visits the tree depth first, starting from the control passed in. A TextEdit's own children
    ''' are not visited, because the ElseIf applies only to controls that are not TextEdits.
    ''' </summary>
    Private Sub UpdateTextEditProperties(ByVal Control As Control)
        If TypeOf Control Is TextEdit Then
            Dim objTxtEdit As TextEdit = Control
            ' "#0;" gives a numeric mask with at least one digit and no decimals. Because the mask
            ' is also the display format, an entered 0 is shown as "0" both while editing and
            ' afterwards.
            objTxtEdit.Properties.Mask.EditMask = "#0;"
            objTxtEdit.Properties.Mask.MaskType = Mask.MaskType.Numeric
            objTxtEdit.Properties.Mask.UseMaskAsDisplayFormat = True
        ElseIf Control.Controls IsNot Nothing Then
            For Each ctrl As Control In Control.Controls
                UpdateTextEditProperties(ctrl)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each call builds a new dictionary from the five channel selectors. Changing the returned
    ''' dictionary has no effect on the control until it is assigned back.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property StrategyComposition() As Dictionary(Of Int32, Int32)
        Get
            Dim objDictionary As Dictionary(Of Integer, Integer) = New Dictionary(Of Int32, Int32)
            ' Bit layout shared by every channel block and by AgentActiviyComposition: 1 = inbound
            ' calls, 2 = outbound calls, 4 = fax, 8 = e-mail, 32 (&H20) = web chat. Bit 16 is
            ' never set. For example, inbound calls plus web chat gives 1 + 32 = 33.
            Dim iComposition As Int32 = 0

            '=======================
            'Inbound Composition
            '=======================
            If StrategyUseInbound.UseForEMail Then iComposition += 8
            If StrategyUseInbound.UseForFax Then iComposition += 4
            If StrategyUseInbound.UseForInboundCalls Then iComposition += 1
            If StrategyUseInbound.UseForOutboundCalls Then iComposition += 2
            If StrategyUseInbound.UseForWebChat Then iComposition += 32

            ' One inbound mask is stored under four conversation types, so active, pending, parked
            ' and open-queue conversations all share the inbound selector's setting.
            objDictionary.Add(ConversationType.ctActiveInbound, iComposition)
            objDictionary.Add(ConversationType.ctPendingInbound, iComposition)
            objDictionary.Add(ConversationType.ctParkedInbound, iComposition)
            objDictionary.Add(ConversationType.ctOpenQueue, iComposition)

            '=======================
            'Outbound Composition
            '=======================
            iComposition = 0
            If StrategyUseOutbound.UseForEMail Then iComposition += 8
            If StrategyUseOutbound.UseForFax Then iComposition += 4
            If StrategyUseOutbound.UseForInboundCalls Then iComposition += 1
            If StrategyUseOutbound.UseForOutboundCalls Then iComposition += 2
            If StrategyUseOutbound.UseForWebChat Then iComposition += 32

            ' Predictive and ordinary outbound conversations both take the outbound selector's
            ' mask.
            objDictionary.Add(ConversationType.ctPredictiveCall, iComposition)
            objDictionary.Add(ConversationType.ctOutbound, iComposition)

            '=======================
            'Fax Composition
            '=======================
            iComposition = 0
            If StrategyUseFax.UseForEMail Then iComposition += 8
            If StrategyUseFax.UseForFax Then iComposition += 4
            If StrategyUseFax.UseForInboundCalls Then iComposition += 1
            If StrategyUseFax.UseForOutboundCalls Then iComposition += 2
            If StrategyUseFax.UseForWebChat Then iComposition += 32

            ' Fax, e-mail and web chat each map to one pending conversation type. Their active
            ' types are not emitted here.
            objDictionary.Add(ConversationType.ctFaxPending, iComposition)

            '=======================
            'EMail Composition
            '=======================
            iComposition = 0
            If StrategyUseEMail.UseForEMail Then iComposition += 8
            If StrategyUseEMail.UseForFax Then iComposition += 4
            If StrategyUseEMail.UseForInboundCalls Then iComposition += 1
            If StrategyUseEMail.UseForOutboundCalls Then iComposition += 2
            If StrategyUseEMail.UseForWebChat Then iComposition += 32

            objDictionary.Add(ConversationType.ctEMailPending, iComposition)

            '=======================
            'WebChat Composition
            '=======================
            iComposition = 0
            If StrategyUseChat.UseForEMail Then iComposition += 8
            If StrategyUseChat.UseForFax Then iComposition += 4
            If StrategyUseChat.UseForInboundCalls Then iComposition += 1
            If StrategyUseChat.UseForOutboundCalls Then iComposition += 2
            If StrategyUseChat.UseForWebChat Then iComposition += 32

            objDictionary.Add(ConversationType.ctWebChatPending, iComposition)

            Return objDictionary
        End Get
        Set(ByVal value As Dictionary(Of Int32, Int32))

            ' A non-null dictionary changes only the selectors whose keys it contains, so a
            ' partial dictionary leaves the other channels as they were. Nothing resets the
            ' selectors before the loop.
            If value IsNot Nothing Then

                For Each itm As KeyValuePair(Of Int32, Int32) In value
                    ' Each value is decoded by testing single bits. For example, 33 And &H20 = 32,
                    ' which is nonzero, so web chat is on, while 33 And &H8 = 0, so e-mail is off.
                    ' Keys that match no Case, such as the pending, parked and open-queue inbound
                    ' types, are skipped.
                    Select Case CType(itm.Key, ConversationType)
                        ' Only the active-inbound entry drives the inbound selector. The other
                        ' three inbound keys written by the getter are ignored on the way back in.
                        Case ConversationType.ctActiveInbound
                            StrategyUseInbound.UseForEMail = (itm.Value And &H8) <> 0
                            StrategyUseInbound.UseForFax = (itm.Value And &H4) <> 0
                            StrategyUseInbound.UseForInboundCalls = (itm.Value And &H1) <> 0
                            StrategyUseInbound.UseForOutboundCalls = (itm.Value And &H2) <> 0
                            StrategyUseInbound.UseForWebChat = (itm.Value And &H20) <> 0

                        ' Both outbound keys write the same selector, so when both are present,
                        ' the one enumerated last decides the result. With the getter's output,
                        ' both carry the same mask.
                        Case ConversationType.ctPredictiveCall, ConversationType.ctOutbound
                            StrategyUseOutbound.UseForEMail = (itm.Value And &H8) <> 0
                            StrategyUseOutbound.UseForFax = (itm.Value And &H4) <> 0
                            StrategyUseOutbound.UseForInboundCalls = (itm.Value And &H1) <> 0
                            StrategyUseOutbound.UseForOutboundCalls = (itm.Value And &H2) <> 0
                            StrategyUseOutbound.UseForWebChat = (itm.Value And &H20) <> 0


                        Case ConversationType.ctFaxPending
                            StrategyUseFax.UseForEMail = (itm.Value And &H8) <> 0
                            StrategyUseFax.UseForFax = (itm.Value And &H4) <> 0
                            StrategyUseFax.UseForInboundCalls = (itm.Value And &H1) <> 0
                            StrategyUseFax.UseForOutboundCalls = (itm.Value And &H2) <> 0
                            StrategyUseFax.UseForWebChat = (itm.Value And &H20) <> 0

                        Case ConversationType.ctEMailPending
                            StrategyUseEMail.UseForEMail = (itm.Value And &H8) <> 0
                            StrategyUseEMail.UseForFax = (itm.Value And &H4) <> 0
                            StrategyUseEMail.UseForInboundCalls = (itm.Value And &H1) <> 0
                            StrategyUseEMail.UseForOutboundCalls = (itm.Value And &H2) <> 0
                            StrategyUseEMail.UseForWebChat = (itm.Value And &H20) <> 0

                        Case ConversationType.ctWebChatPending
                            StrategyUseChat.UseForEMail = (itm.Value And &H8) <> 0
                            StrategyUseChat.UseForFax = (itm.Value And &H4) <> 0
                            StrategyUseChat.UseForInboundCalls = (itm.Value And &H1) <> 0
                            StrategyUseChat.UseForOutboundCalls = (itm.Value And &H2) <> 0
                            StrategyUseChat.UseForWebChat = (itm.Value And &H20) <> 0

                        ' Internal calls and the active e-mail and fax types are accepted but
                        ' change nothing.
                        Case ConversationType.ctInternalCall

                        Case ConversationType.ctEMailActive

                        Case ConversationType.ctFaxActive

                    End Select
                Next itm
            Else
                '====================================
                'Reset the Strategy composition
                '====================================

                'InBound
                StrategyUseInbound.UseForEMail = False
                ' Assigning Nothing resets every selector to use only its own channel. This is
                ' inbound calls only for inbound (mask 1), outbound calls for outbound (2), fax
                ' for fax (4), e-mail for e-mail (8) and web chat for chat (32).
                StrategyUseInbound.UseForFax = False
                StrategyUseInbound.UseForInboundCalls = True
                StrategyUseInbound.UseForOutboundCalls = False
                StrategyUseInbound.UseForWebChat = False

                'OutBound
                StrategyUseOutbound.UseForEMail = False
                StrategyUseOutbound.UseForFax = False
                StrategyUseOutbound.UseForInboundCalls = False
                StrategyUseOutbound.UseForOutboundCalls = True
                StrategyUseOutbound.UseForWebChat = False


                'Fax
                StrategyUseFax.UseForEMail = False
                StrategyUseFax.UseForFax = True
                StrategyUseFax.UseForInboundCalls = False
                StrategyUseFax.UseForOutboundCalls = False
                StrategyUseFax.UseForWebChat = False

                'EMail
                StrategyUseEMail.UseForEMail = True
                StrategyUseEMail.UseForFax = False
                StrategyUseEMail.UseForInboundCalls = False
                StrategyUseEMail.UseForOutboundCalls = False
                StrategyUseEMail.UseForWebChat = False

                'Chat
                StrategyUseChat.UseForEMail = False
                StrategyUseChat.UseForFax = False
                StrategyUseChat.UseForInboundCalls = False
                StrategyUseChat.UseForOutboundCalls = False
                StrategyUseChat.UseForWebChat = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Packs the agent activity selector with the same bits as StrategyComposition. For example,
    ''' fax plus e-mail gives 4 + 8 = 12.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property AgentActiviyComposition() As Int32
        Get
            Dim iComposition As Int32 = 0

            If StrategyUseAgentActivity.UseForEMail Then iComposition += 8
            If StrategyUseAgentActivity.UseForFax Then iComposition += 4
            If StrategyUseAgentActivity.UseForInboundCalls Then iComposition += 1
            If StrategyUseAgentActivity.UseForOutboundCalls Then iComposition += 2
            If StrategyUseAgentActivity.UseForWebChat Then iComposition += 32

            Return iComposition
        End Get
        Set(ByVal Value As Int32)
            ' Each flag is set from its own bit, so every flag is written on each assignment.
            ' Assigning 0 clears all five, and bits outside 1, 2, 4, 8 and 32 are ignored.
            StrategyUseAgentActivity.UseForEMail = (Value And &H8) <> 0
            StrategyUseAgentActivity.UseForFax = (Value And &H4) <> 0
            StrategyUseAgentActivity.UseForInboundCalls = (Value And &H1) <> 0
            StrategyUseAgentActivity.UseForOutboundCalls = (Value And &H2) <> 0
            StrategyUseAgentActivity.UseForWebChat = (Value And &H20) <> 0

        End Set
    End Property

    ''' <summary>
    ''' Reading builds a new Struct_StrategyComposition from the inbound editors. Changing that
    ''' object does not reach the control until it is assigned back.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property InboundStrategy() As Struct_StrategyComposition
        Get
            Dim objComp As New Struct_StrategyComposition

            With objComp
                ' EditValue is an Object, and it is converted implicitly to the field's type when
                ' assigned. An empty editor whose value is Nothing therefore gives the numeric
                ' default rather than failing.
                .LongestIdleTime = LongestInboundIdleWeight.EditValue
                .TotalHandlingTime = TotalInboundConversationWeight.EditValue
                .TotalNumberHandled = TotalInboundCallsWeight.EditValue
                .RegisterAgentsAsLast = RegisterAgentsAsLastInboundCallCB.Checked
            End With

            Return objComp
        End Get
        Set(ByVal value As Struct_StrategyComposition)
            ' Assigning Nothing leaves the inbound editors and check box unchanged, unlike
            ' StrategyComposition, where Nothing resets the selectors.
            If value IsNot Nothing Then
                With value
                    LongestInboundIdleWeight.EditValue = .LongestIdleTime
                    TotalInboundConversationWeight.EditValue = .TotalHandlingTime
                    TotalInboundCallsWeight.EditValue = .TotalNumberHandled
                    RegisterAgentsAsLastInboundCallCB.Checked = .RegisterAgentsAsLast
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as InboundStrategy, but uses the outbound weight editors and the
    ''' outbound "register as last" check box.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property OutboundStrategy() As Struct_StrategyComposition
        Get
            Dim objComp As New Struct_StrategyComposition

            With objComp
                .LongestIdleTime = LongestOutboundIdleWeight.EditValue
                .TotalHandlingTime = TotalOutboundConversationWeight.EditValue
                .TotalNumberHandled = TotalOutboundCallsWeight.EditValue
                .RegisterAgentsAsLast = RegisterAgentsAsLastOutboundCallCB.Checked
            End With

            Return objComp
        End Get
        Set(ByVal value As Struct_StrategyComposition)
            ' Nothing is ignored here as well, so the outbound editors keep their current values.
            If value IsNot Nothing Then
                With value
                    LongestOutboundIdleWeight.EditValue = .LongestIdleTime
                    TotalOutboundConversationWeight.EditValue = .TotalHandlingTime
                    TotalOutboundCallsWeight.EditValue = .TotalNumberHandled
                    RegisterAgentsAsLastOutboundCallCB.Checked = .RegisterAgentsAsLast
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern for fax, which uses the inbound fax check box.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FaxStrategy() As Struct_StrategyComposition
        Get
            Dim objComp As New Struct_StrategyComposition

            With objComp
                .LongestIdleTime = LongestFaxIdleWeight.EditValue
                .TotalHandlingTime = TotalFaxHandlingWeight.EditValue
                .TotalNumberHandled = TotalFaxesWeight.EditValue
                .RegisterAgentsAsLast = RegisterAgentsAsLastInboundFaxCB.Checked
            End With

            Return objComp
        End Get
        Set(ByVal value As Struct_StrategyComposition)
            ' Nothing leaves the fax editors unchanged.
            If value IsNot Nothing Then
                With value
                    LongestFaxIdleWeight.EditValue = .LongestIdleTime
                    TotalFaxHandlingWeight.EditValue = .TotalHandlingTime
                    TotalFaxesWeight.EditValue = .TotalNumberHandled
                    RegisterAgentsAsLastInboundFaxCB.Checked = .RegisterAgentsAsLast
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern for e-mail, which uses the inbound e-mail check box.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property EMailStrategy() As Struct_StrategyComposition
        Get
            Dim objComp As New Struct_StrategyComposition

            With objComp
                .LongestIdleTime = LongestEMailIdleWeight.EditValue
                .TotalHandlingTime = TotalEMailHandlingWeight.EditValue
                .TotalNumberHandled = TotalEMailsWeight.EditValue
                .RegisterAgentsAsLast = RegisterAgentsAsLastInboundEMailCB.Checked
            End With

            Return objComp
        End Get
        Set(ByVal value As Struct_StrategyComposition)
            ' Nothing leaves the e-mail editors unchanged.
            If value IsNot Nothing Then
                With value
                    LongestEMailIdleWeight.EditValue = .LongestIdleTime
                    TotalEMailHandlingWeight.EditValue = .TotalHandlingTime
                    TotalEMailsWeight.EditValue = .TotalNumberHandled
                    RegisterAgentsAsLastInboundEMailCB.Checked = .RegisterAgentsAsLast
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern for web chat, which uses the web chat check box.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property WebChatStrategy() As Struct_StrategyComposition
        Get
            Dim objComp As New Struct_StrategyComposition

            With objComp
                .LongestIdleTime = LongestChatIdleWeight.EditValue
                .TotalHandlingTime = TotalChatHandlingWeight.EditValue
                .TotalNumberHandled = TotalChatsWeight.EditValue
                .RegisterAgentsAsLast = RegisterAgentsAsLastWebChatCB.Checked
            End With

            Return objComp
        End Get
        Set(ByVal value As Struct_StrategyComposition)
            ' Nothing leaves the web chat editors unchanged.
            If value IsNot Nothing Then
                With value
                    LongestChatIdleWeight.EditValue = .LongestIdleTime
                    TotalChatHandlingWeight.EditValue = .TotalHandlingTime
                    TotalChatsWeight.EditValue = .TotalNumberHandled
                    RegisterAgentsAsLastWebChatCB.Checked = .RegisterAgentsAsLast
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' The total activity time weight on its own. It is kept separate from the agent activity bit
    ''' mask in AgentActiviyComposition.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property AgentActivity() As Int32
        Get
            ' The editor's Object value is converted implicitly to Int32. Because of the numeric
            ' mask set in the constructor, the editor holds whole numbers.
            Return TotalActivityWeight.EditValue
        End Get
        Set(ByVal value As Int32)
            TotalActivityWeight.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' The total wrap-up time weight, read and written through the same implicit Int32 conversion
    ''' as AgentActivity.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property AgentWrapup() As Int32
        Get
            Return TotalWrapupTimeWeight.EditValue
        End Get
        Set(ByVal value As Int32)
            ' Writes straight to the editor, and its numeric mask then controls how the value is
            ' displayed.
            TotalWrapupTimeWeight.EditValue = value
        End Set
    End Property

   
End Class
