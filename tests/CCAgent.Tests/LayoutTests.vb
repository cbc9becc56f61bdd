''' <summary>
''' The agent's layout customisation window, opened by the window's Layout button (clicks through the X server).
''' </summary>
<Collection("Agent")>
Public Class LayoutTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
    End Sub

    ''' <summary>Whether the window's control shows (read on the window's thread).</summary>
    Private Function Shows(control As Control) As Boolean
        Dim shown = False
        Session.OnForm(Sub() shown = control.Visible)
        Return shown
    End Function

    ''' <summary>Clicks Layout until the customisation window opens (a loaded machine's window may still be moving the button).</summary>
    Private Function ClickLayout(button As Control) As LayoutCustomisationForm
        Assert.True(AgentSession.Until(Function()
                                           Session.ClickAt(button, button.ClientRectangle)
                                           Return AgentSession.Until(Function() Session.Open(Of LayoutCustomisationForm)().Any(), 20)
                                       End Function, 120), "LayoutCustomisationForm did not open")
        Return Session.Opens(Of LayoutCustomisationForm)()
    End Function

    ''' <summary>
    ''' Alice puts her internal chat panel into her window's layout (its button) and clicks Layout: the customisation
    ''' window shows, its tree holding the layout's items, the internal chat among them.
    ''' </summary>
    <Fact>
    Public Sub LayoutOpensTheCustomisationWindowWithTheLayoutsTree()
        Assert.True(AgentSession.Until(Function() Session.LoggedOn AndAlso Session.Field(Of Boolean)("LayoutReceived"), 120), "the agent's layout did not come")
        Dim chat = Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_InternalChat")
        Dim button = Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_OpenLayout")
        Assert.True(AgentSession.Until(Function() Shows(button) AndAlso Shows(chat)), "no Layout button")
        Session.ClickAt(chat, chat.ClientRectangle)
        Dim item = Session.Field(Of DevExpress.XtraLayout.BaseLayoutItem)("_InternalChatLayoutItem")
        Assert.True(AgentSession.Until(Function() item.Parent IsNot Nothing), "the internal chat is not in the layout")
        Dim window = ClickLayout(button)
        Try
            Dim visible = False, nodes As TreeNode() = Nothing, layout As List(Of DevExpress.XtraLayout.BaseLayoutItem) = Nothing
            Session.OnForm(Sub()
                               visible = window.Visible
                               nodes = window.Controls.OfType(Of myCCLayoutTreeview)().Single().Nodes(0).Nodes.Cast(Of TreeNode)().ToArray()
                               layout = Session.Field(Of DevExpress.XtraLayout.LayoutControl)("_ControlsArea").Items.ToList()
                           End Sub)
            Assert.True(visible)
            Assert.All(nodes, Sub(node) Assert.Contains(node.Tag, layout))
            Assert.Contains(item, nodes.Select(Function(node) node.Tag))
        Finally
            Session.OnForm(AddressOf window.Close)
        End Try
    End Sub

    ''' <summary>
    ''' A new agent: Alice's stored layout is emptied and her window starts again (the closing window saves none of
    ''' its own). A click on Layout: the customisation window's tree lists every panel of her window, under Root or
    ''' Hidden Items.
    ''' </summary>
    <Fact>
    Public Sub ANewAgentsLayoutWindowListsEveryPanel()
        Assert.True(AgentSession.Until(Function() Session.LoggedOn AndAlso Session.Field(Of Boolean)("LayoutReceived"), 120), "the agent's layout did not come")
        Session.API.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_ControlLayouts With {.AgentID = Session.API.ID, .ControlLayouts = New VellaTo.GeneralDefinitions.Struct_AgentControlLayouts})
        Session.OnForm(Sub() GetType(Agent).GetField("LayoutReceived", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Session.Form, False))
        Session.Restart()
        Assert.True(AgentSession.Until(Function() Session.Field(Of Boolean)("LayoutReceived"), 120), "the agent's layout did not come")
        Dim button = Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_OpenLayout")
        Assert.True(AgentSession.Until(Function() Shows(button)), "no Layout button")
        Dim window = ClickLayout(button)
        Try
            Dim listed As Object() = Nothing
            Session.OnForm(Sub() listed = window.Controls.OfType(Of myCCLayoutTreeview)().Single().Nodes.Cast(Of TreeNode)().SelectMany(Function(root) root.Nodes.Cast(Of TreeNode)()).Select(Function(node) node.Tag).ToArray())
            Dim panels = GetType(Agent).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(myCCControls.myCCLayoutControlItem)).Select(Function(f) f.GetValue(Session.Form)).ToList()
            Assert.Equal(13, panels.Count)
            Assert.All(panels, Sub(panel) Assert.Contains(panel, listed))
        Finally
            Session.OnForm(AddressOf window.Close)
        End Try
    End Sub

End Class
