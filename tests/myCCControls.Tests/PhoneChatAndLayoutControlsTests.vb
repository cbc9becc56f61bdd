Imports wellevex.Client.GeneralDefinitions
Imports VellaTo.ChatMessaging

Public Class PhoneChatAndLayoutControlsTests
    <Fact>
    Public Sub InternalChatShowsOnlyThePartnersMessages()
        Dim partner As New DisplayAgent With {.ID = 5, .Name = "Ann"}
        Using form As New Form(), chat As New myCCControls.InternalChatControl()
            chat.API = New wellevex.Agent.AgentAPI()
            form.Controls.Add(chat)
            form.Show()
            Application.DoEvents()
            Dim partners = CType(chat.Controls.Find("ChatPartnerComboBox", True).Single(), DevExpress.XtraEditors.ComboBoxEdit)
            partners.Properties.Items.Add(partner)
            partners.SelectedItem = partner
            Assert.True(chat.HasActiveChat(partner))
            Assert.False(chat.HasActiveChat(New DisplayAgent With {.ID = 7, .Name = "Bob"}))

            chat.API.HandleMessage(New MSG_SendSupervisorChatMessage With {.Sender = 7, .Message = "from Bob"})
            chat.API.HandleMessage(New MSG_SendSupervisorChatMessage With {.Sender = 5, .Message = "from Ann"})

            Dim transcript = chat.Controls.Find("ChatConversationMemoEdit", True).Single().Text
            Assert.Contains("from Ann", transcript)
            Assert.DoesNotContain("from Bob", transcript)
        End Using
    End Sub
End Class
