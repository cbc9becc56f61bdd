''' <summary>The recordings player built with its recordings (MediaPlayer's data constructor).</summary>
<Collection("Agent")>
Public Class MediaPlayerMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    <Fact>
    Public Sub APlayerBuiltWithItsRecordingsOnANewMachinePlaysThem()
        ' No recordings folder yet, as on a machine where no recording was played.
        If IO.Directory.Exists(myCCControls.FormHelper.RecordingsDirectory) Then IO.Directory.Delete(myCCControls.FormHelper.RecordingsDirectory, True)
        Dim window As Form = Nothing
        Dim player As myCCControls.MediaPlayer = Nothing
        Session.OnForm(Sub()
                           player = New myCCControls.MediaPlayer({Recording("mend-c", 3)}) With {.API = Session.API, .Dock = DockStyle.Fill}
                           window = New Form With {.Width = 300, .Height = 220}
                           window.Controls.Add(player)
                           window.Show()
                       End Sub)
        Dim play = player.Controls.Find("BTN_PlayToMe", True).Single()
        Dim position = CType(player.Controls.Find("TrackBarControl", True).Single(), DevExpress.XtraEditors.TrackBarControl)
        Assert.True(AgentSession.Until(Function() play.IsHandleCreated AndAlso play.Visible), "the player is not shown")
        ' Play reads the recording: the slider spans its 3 seconds.
        Session.ClickAt(play, play.ClientRectangle)
        Assert.True(AgentSession.Until(Function() position.Properties.Maximum = 3), CStr(position.Properties.Maximum))
        Session.OnForm(Sub() window.Close())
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
