''' <summary>The player of the recordings found for the agent (the server's MSG_PhonecallContent opens it).</summary>
<Collection("Agent")>
Public Class RecordingPlayerMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    <Fact>
    Public Sub PlayAfterAnotherRecordingIsPickedPlaysThatRecording()
        Dim calls = {Recording("mend-a", 2), Recording("mend-b", 5)}
        Session.API.HandleMessage(New wellevex.Tickets.Messages.MSG_PhonecallContent With {.ConversationID = "mend-a", .Data = calls})
        Dim player = Session.Opens(Of PlayerForm)()
        Dim play = player.Controls.Find("BTN_PlayToMe", True).Single()
        Dim position = CType(player.Controls.Find("TrackBarControl", True).Single(), DevExpress.XtraEditors.TrackBarControl)
        Assert.True(AgentSession.Until(Function() play.IsHandleCreated AndAlso play.Visible), "the player is not shown")
        ' The slider spans the recording the player reads.
        Session.ClickAt(play, play.ClientRectangle)
        Assert.True(AgentSession.Until(Function() position.Properties.Maximum = 2), CStr(position.Properties.Maximum))
        ' She picks the second recording and plays again.
        Session.OnForm(Sub() CType(player.Controls.Find("RecordingsComboBox", True).Single(), DevExpress.XtraEditors.ComboBoxEdit).SelectedItem = calls(1))
        Session.ClickAt(play, play.ClientRectangle)
        Assert.True(AgentSession.Until(Function() position.Properties.Maximum = 5), CStr(position.Properties.Maximum))
        Session.OnForm(Sub() player.Close())
    End Sub

    ''' <summary>A recording of the given seconds of silence (8 kHz, 16 bit, mono WAV).</summary>
    Private Shared Function Recording(id As String, seconds As Integer) As wellevex.Tickets.PhoneCall
        Using stream As New IO.MemoryStream()
            Using writer As New NAudio.Wave.WaveFileWriter(New NAudio.Utils.IgnoreDisposeStream(stream), New NAudio.Wave.WaveFormat(8000, 16, 1))
                writer.Write(New Byte(16000 * seconds - 1) {}, 0, 16000 * seconds)
            End Using
            Return New wellevex.Tickets.PhoneCall(1, id, 1, 1, Date.Now, Date.Now, VellaTo.GeneralEnums.ChannelType.PhoneCall, "", "", "", "", id, CInt(stream.Length), "wav", TimeSpan.FromSeconds(seconds), stream.ToArray())
        End Using
    End Function
End Class
