' A user control that plays back recorded phone calls, either locally through NAudio or into the
' active call through the phone manager. Assigning a list of calls (in the constructor or through
' Data) fills the recordings combo box, and choosing an entry writes that call's audio bytes to a
' file in the recordings directory. The Play-to-me button opens an NAudio reader on that file and
' plays it locally. The Play-to-all button trims the WAV from the track bar position and hands the
' trimmed copy to the phone manager. A one-shot one-second timer, restarted after every tick,
' moves the track bar and time label during either kind of playback, and destroying the handle
' stops playback and deletes the listed calls' files.
Imports wellevex.Agent
Imports wellevex.PhoneManager
Imports wellevex.Tickets
Imports wellevex.Tracing
Imports IconManager
Imports VellaTo
Imports System.IO
Imports System.Timers

Public Class MediaPlayer
    ''' <summary>
    ''' Guards the selection handler so that SelectedIndexChanged events raised while the list is
    ''' being filled do nothing; prepareList sets it once the items are in place.
    ''' </summary>
    Private DataLoaded As Boolean = False
    Private IconManager As New IconManager.IconManager
    ''' <summary>
    ''' Read by Player_PlaybackStopped to decide which button gets its default icon back. It is set
    ''' True whenever either button starts playback and is reset to False only when Play-to-all
    ''' stops the phone playback.
    ''' </summary>
    Private playToAllInvoked As Boolean = False


    ''' <summary>
    ''' The recordings directory is created before any recording can be written to it; no list is
    ''' loaded until Data is assigned.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist erforderlich.
        If Not System.IO.Directory.Exists(RecordingsDirectory) Then
            System.IO.Directory.CreateDirectory(RecordingsDirectory)
        End If
        InitializeComponent()
        PreparePlayer()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Same setup as the parameterless constructor, then the given calls are loaded right away.
    ''' </summary>
    Sub New(ByVal Data As IEnumerable(Of PhoneCall))
        If Not System.IO.Directory.Exists(RecordingsDirectory) Then
            System.IO.Directory.CreateDirectory(RecordingsDirectory)
        End If
        InitializeComponent()

        PreparePlayer()
        prepareList(Data)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It appends the calls to whatever the combo box already holds and
    ''' selects the first one. It then calls the selection handler directly, because an event raised
    ''' by setting SelectedItem arrives while DataLoaded is still False and is ignored.
    ''' </summary>
    Private Sub prepareList(ByVal Data As IEnumerable(Of PhoneCall))
        Try

            InvokeIfRequired(Me, Sub()
                                    RecordingsComboBox.Properties.Items.AddRange(Data.ToList)
                                    ' For an empty sequence this is Nothing, and the selection
                                    ' handler then exits at its null check.
                                    RecordingsComboBox.SelectedItem = Data.FirstOrDefault
                                    DataLoaded = True
                                    RecordingsComboBox_SelectedIndexChanged(Nothing, Nothing)
                                End Sub)


        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private WithEvents _API As AgentAPI

    ''' <summary>
    ''' Hidden keeps the designer from serializing the API into InitializeComponent. The setter also
    ''' reassigns the WithEvents PhoneManager field, which moves the PlaybackStarted and
    ''' PlaybackStopped handlers to the new API's phone manager. Assigning Nothing leaves no phone
    ''' manager attached.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property API As AgentAPI
        Set(value As AgentAPI)
            _API = value
            PhoneManager = API?.PhoneManager
        End Set
        Get
            Return _API
        End Get
    End Property

    Private WithEvents PhoneManager As BasePhoneManager

    ''' <summary>
    ''' AutoReset is switched off in PreparePlayer. Each elapse therefore fires once, and
    ''' Timer_Elapsed restarts the timer in its Finally block, so ticks never overlap.
    ''' </summary>
    Private WithEvents Timer As New System.Timers.Timer(1000)

    Private Sub PreparePlayer()
        Timer.AutoReset = False
        TrackBarControl.Value = 0

        BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe, ControlState.GRAY)
        BTN_PlayToMe.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False
        BTN_PlayToMe.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        BTN_PlayToMe.SuperTip = New DevExpress.Utils.SuperToolTip()
        BTN_PlayToMe.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Localize("PlayBack"))
        BTN_PlayToMe.SuperTip.Items.AddSeparator()
        BTN_PlayToMe.SuperTip.Items.Add(wellevex.Localization.Localizer.Localize("PlayToAgent"))

        BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll, ControlState.GRAY)
        BTN_PlayToAll.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False
        BTN_PlayToAll.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        BTN_PlayToAll.SuperTip = New DevExpress.Utils.SuperToolTip()
        BTN_PlayToAll.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Localize("PlayBack"))
        BTN_PlayToAll.SuperTip.Items.AddSeparator()
        BTN_PlayToAll.SuperTip.Items.Add(wellevex.Localization.Localizer.Localize("PlayToAll"))

    End Sub

    Private WithEvents Player As New NAudio.Wave.WaveOutEvent
    Private WithEvents AudioFileReader As NAudio.Wave.AudioFileReader
    ''' <summary>
    ''' Path of the file written for the selected call. It stays empty until a selection has been
    ''' processed, and play does nothing while it is empty.
    ''' </summary>
    Private FileName As String = String.Empty

    ''' <summary>
    ''' System.Timers raises Elapsed on a pool thread, so the work is marshalled to the UI thread.
    ''' During local playback, the track bar follows the reader's position rounded to whole seconds,
    ''' so 12.5 s becomes 13. During phone playback no position is available, so the bar is advanced
    ''' by one per tick, about one second each.
    ''' </summary>
    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
        Invoke(Sub()

                   If Not IsHandleCreated Then
                       Exit Sub
                   End If

                   Try
                       If Player.PlaybackState = NAudio.Wave.PlaybackState.Playing Then
                           TrackBarControl.Value = Math.Round(AudioFileReader.CurrentTime.TotalSeconds, 0, MidpointRounding.AwayFromZero)
                           PlayTimeGauge.Text = getDisplayValue(AudioFileReader.CurrentTime)
                           ' Player volume runs from 0 to 1 and is shown on a 0 to 100 track bar,
                           ' so 0.35 becomes 35.
                           VolumeTrackBarControl.Value = Player.Volume * 100
                       Else
                           If _API.PhoneManager.isPlayingSoundFile Then
                               TrackBarControl.Value += 1
                               PlayTimeGauge.Text = getDisplayValue(TrackBarControl.Value)
                               VolumeTrackBarControl.Value = Player.Volume * 100
                           End If

                       End If
                   Catch ex As Exception
                       Trace.Error(ex)
                   Finally
                       Timer.Start()
                   End Try
               End Sub)

    End Sub

    ''' <summary>
    ''' Reacts only while the left mouse button is down. The timer's own updates to the bar
    ''' therefore never seek the reader, while a user drag seeks to the chosen whole second.
    ''' </summary>
    Private Sub TrackBarControl_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarControl.ValueChanged
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            Try

                AudioFileReader.CurrentTime = New TimeSpan(0, 0, 0, TrackBarControl.Value)
                PlayTimeGauge.Text = getDisplayValue(AudioFileReader.CurrentTime)
            Catch ex As Exception
                Trace.Error(ex)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Only the Hours component is used, so days are dropped; 3725 seconds gives "01:02:05".
    ''' </summary>
    Private Function getDisplayValue(ByVal Time As TimeSpan) As String

        Dim Hours As String = Time.Hours.ToString.PadLeft(2, "0")
        Dim Minutes As String = Time.Minutes.ToString.PadLeft(2, "0")
        Dim Seconds As String = Time.Seconds.ToString.PadLeft(2, "0")

        Return String.Format("{0}:{1}:{2}", Hours, Minutes, Seconds)
    End Function
    ''' <summary>
    ''' Track bar value 75 gives "00:01:15".
    ''' </summary>
    Private Function getDisplayValue(ByVal Seconds As Integer) As String
        Return getDisplayValue(New TimeSpan(0, 0, Seconds))
    End Function

    ''' <summary>
    ''' The timer is stopped first so no tick touches the player after it is disposed. Each file in
    ''' the recordings directory whose path contains any listed call's ConversationID is deleted,
    ''' which includes the trimmed copies. A failure on one file is logged and the loop moves on to
    ''' the next file.
    ''' </summary>
    Private Sub MediaPlayer_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Timer.Stop()

        LogWriter.GetLogWriter.StopThread()

        If Player IsNot Nothing Then
            Player.Stop()
            Player.Dispose()
            Player = Nothing
        End If
        If AudioFileReader IsNot Nothing Then
            Try
                ' Errors while closing the reader are swallowed so the rest of the cleanup still
                ' runs.
                AudioFileReader.Close()
                AudioFileReader.Dispose()
                AudioFileReader = Nothing
            Catch ex As Exception
            End Try

        End If
        If _API.PhoneManager.isPlayingSoundFile Then
            _API.PhoneManager.StopPlaySoundFile()
        End If
        Dim Files = System.IO.Directory.GetFiles(RecordingsDirectory)
        For Each File In Files
            Try
                For Each PhoneCall In Data
                    If File.Contains(PhoneCall.ConversationID) Then
                        System.IO.File.Delete(File)
                    End If
                Next
            Catch ex As Exception
                Trace.Error("Can't remove file: ", File, vbNewLine, ex)
                Continue For
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Works as a three-way toggle on the local player's state. Playing pauses the player and the
    ''' timer. Paused resumes and stops any phone playback, so only one output runs. Stopped resets
    ''' both icons and starts the selected recording through play.
    ''' </summary>
    Private Sub BTN_PlayToMe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_PlayToMe.Click

        Try
            If Player.PlaybackState = NAudio.Wave.PlaybackState.Playing Then
                Player.Pause()
                Timer.Stop()
                BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
            ElseIf Player.PlaybackState = NAudio.Wave.PlaybackState.Paused Then
                Player.Play()
                _API.PhoneManager.StopPlaySoundFile()
                Timer.Start()
                playToAllInvoked = True
                BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe, ControlState.GREEN)
                BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll)
                Exit Sub
            ElseIf Player.PlaybackState = NAudio.Wave.PlaybackState.Stopped Then
                BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
                BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll)
                play(RecordingsComboBox.SelectedItem)
                playToAllInvoked = True
                Timer.Start()
                Exit Sub
            End If


        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stops local playback and drops the old reader. It then deletes this call's existing files,
    ''' including trimmed copies, and rewrites the recording from PhoneCallData. The exists check
    ''' only matters when a deletion failed; in that case the older file is kept.
    ''' </summary>
    Private Sub RecordingsComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RecordingsComboBox.SelectedIndexChanged
        Try
            If Not DataLoaded Then
                Exit Sub
            End If
            Dim PhoneCall As PhoneCall = CType(RecordingsComboBox.SelectedItem, PhoneCall)

            If PhoneCall Is Nothing Then Exit Sub

            ' The previous recording's reader is stopped and released, so the next play opens the selected file.
            Player.Stop()
            AudioFileReader?.Dispose()
            AudioFileReader = Nothing

            Dim Files = System.IO.Directory.GetFiles(RecordingsDirectory)
            For Each File In Files
                Try
                    If File.Contains(PhoneCall.ConversationID) Then
                        System.IO.File.Delete(File)
                    End If
                Catch ex As Exception
                    Trace.Error("Can't remove file: ", File, vbNewLine, ex)
                    Continue For
                End Try
            Next
            ' The path is the directory, the ConversationID, a dot and the FileExtension, so the
            ' trimmed copy and the cleanup code can find it by the ID.
            FileName = RecordingsDirectory & "\" & PhoneCall.ConversationID & "." & PhoneCall.FileExtension
            If Not My.Computer.FileSystem.FileExists((FileName)) Then
                Using fs As New FileStream(FileName, FileMode.Create)
                    fs.Write(PhoneCall.PhoneCallData.Data, 0, PhoneCall.PhoneCallData.Data.Length)
                End Using
            End If


            BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
            BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The argument is only checked for Nothing; the file actually played is FileName, written by
    ''' the selection handler. Playback starts at the track bar's current value, so a position
    ''' chosen before pressing play is kept.
    ''' </summary>
    Private Sub play(ByVal Data As PhoneCall)

        If Data Is Nothing Then
            Exit Sub
        End If

        Try
            If Not String.IsNullOrEmpty(FileName) Then
                If Player IsNot Nothing Then
                    Player.Stop()
                End If
                ' The reader is created on the first play of a selected recording. Later plays reuse
                ' it and just reposition.
                If AudioFileReader Is Nothing Then
                    AudioFileReader = New NAudio.Wave.AudioFileReader(FileName)
                    ' The bar's range is the recording length in whole seconds, and both step
                    ' sizes move it by one minute.
                    TrackBarControl.Properties.Maximum = AudioFileReader.TotalTime.TotalSeconds
                    TrackBarControl.Properties.Minimum = 0
                    TrackBarControl.Properties.LargeChange = 60
                    TrackBarControl.Properties.SmallChange = 60
                    Player.Init(AudioFileReader)
                End If
                AudioFileReader.CurrentTime = New TimeSpan(0, 0, 0, TrackBarControl.Value)
                Player.Play()
                Timer.Start()
                BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe, ControlState.GREEN)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' NAudio may raise this event off the UI thread, hence InvokeIfRequired.
    ''' </summary>
    Private Sub Player_PlaybackStopped(sender As Object, e As NAudio.Wave.StoppedEventArgs) Handles Player.PlaybackStopped
        InvokeIfRequired(Me, Sub()
                                 If playToAllInvoked Then
                                     BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll)
                                 Else
                                     BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
                                 End If
                             End Sub)
    End Sub

    ''' <summary>
    ''' Like the position bar, this reacts only to mouse drags; a value of 50 sets the volume to
    ''' 0.5.
    ''' </summary>
    Private Sub VolumeTrackBarControl_ValueChanged(sender As Object, e As EventArgs) Handles VolumeTrackBarControl.ValueChanged
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            Player.Volume = VolumeTrackBarControl.Value / 100
        End If
    End Sub


    ''' <summary>
    ''' Does nothing unless the phone manager is active. When no sound file is playing, it stops the
    ''' local player and writes a trimmed copy from the track bar position to the end. That copy is
    ''' passed as the second argument to PlaySoundFile. Otherwise it stops the phone playback and
    ''' the timer.
    ''' </summary>
    Private Sub PlayToSoftphone_Click(sender As Object, e As EventArgs) Handles BTN_PlayToAll.Click

        If API.PhoneManager.IsActive Then

            BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
            If Not _API.PhoneManager.isPlayingSoundFile Then

                Player.Stop()
                playToAllInvoked = True

                _API.PhoneManager.PlaySoundFile(String.Empty, GetFilePart(New TimeSpan(0, 0, 0, TrackBarControl.Value)))
                Timer.Start()
            Else
                playToAllInvoked = False
                _API.PhoneManager.StopPlaySoundFile()
                Timer.Stop()
            End If

        End If

    End Sub


    ''' <summary>
    ''' The copy's path is the full original path with "cut.wav" appended, so "x.wav" becomes
    ''' "x.wavcut.wav". Each call overwrites the copy, and the path is returned even if trimming
    ''' failed and was only logged.
    ''' </summary>
    Private Function GetFilePart(ByVal StartTime As TimeSpan, ByVal EndTime As TimeSpan) As String
        TrimWavFile(FileName, FileName & "cut.wav", StartTime, EndTime)
        Return FileName & "cut.wav"
    End Function

    ''' <summary>
    ''' Turns the two times into byte offsets within the WAV data. At 16000 bytes per second there
    ''' are 16 bytes per millisecond, so a 5 s start gives 80000 bytes. Each offset is rounded down
    ''' to a multiple of BlockAlign so that copying starts and stops on whole sample frames. A
    ''' cutFromEnd of zero copies through to the end of the data.
    ''' </summary>
    Private Sub TrimWavFile(inPath As String, outPath As String, cutFromStart As TimeSpan, cutFromEnd As TimeSpan)

        Try
            Using reader As New NAudio.Wave.WaveFileReader(inPath)
                Using writer As New NAudio.Wave.WaveFileWriter(outPath, reader.WaveFormat)
                    ' CInt rounds the quotient, so 44100 Hz 16-bit stereo (176400 bytes per
                    ' second) gives 176 rather than 176.4.
                    Dim bytesPerMillisecond As Integer = CInt(reader.WaveFormat.AverageBytesPerSecond / 1000)

                    Dim startPos As Integer = CInt(cutFromStart.TotalMilliseconds) * bytesPerMillisecond
                    startPos = startPos - startPos Mod reader.WaveFormat.BlockAlign

                    Dim endBytes As Integer = CInt(cutFromEnd.TotalMilliseconds) * bytesPerMillisecond
                    endBytes = endBytes - endBytes Mod reader.WaveFormat.BlockAlign
                    Dim endPos As Integer = CInt(reader.Length) - endBytes

                    TrimWavFile(reader, writer, startPos, endPos)
                End Using
            End Using

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies in 1 KB chunks from startPos up to endPos. When startPos is at or past endPos nothing
    ''' is copied, and the output holds only a WAV header.
    ''' </summary>
    Private Sub TrimWavFile(reader As NAudio.Wave.WaveFileReader, writer As NAudio.Wave.WaveFileWriter, startPos As Integer, endPos As Integer)
        reader.Position = startPos
        Dim buffer As Byte() = New Byte(1023) {}
        While reader.Position < endPos
            Dim bytesRequired As Integer = CInt(endPos - reader.Position)
            If bytesRequired > 0 Then
                Dim bytesToRead As Integer = Math.Min(bytesRequired, buffer.Length)
                Dim bytesRead As Integer = reader.Read(buffer, 0, bytesToRead)
                If bytesRead > 0 Then
                    writer.Write(buffer, 0, bytesRead)
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Overload used by Play-to-all: nothing is cut from the end.
    ''' </summary>
    Private Function GetFilePart(ByVal StartTime As TimeSpan) As String
        Return GetFilePart(StartTime, TimeSpan.Zero)
    End Function

    ''' <summary>
    ''' Raised by the phone manager, possibly off the UI thread. Play-to-all turns green and
    ''' Play-to-me returns to its default icon.
    ''' </summary>
    Private Sub PhoneManager_PlaybackStarted(sender As Object, e As EventArgs) Handles PhoneManager.PlaybackStarted
        InvokeIfRequired(Me, Sub()
                                 BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll, ControlState.GREEN)
                                 BTN_PlayToMe.Image = IconManager.GetImage(ControlTypes.PlayToMe)
                             End Sub)
    End Sub
    Private Sub PhoneManager_PlaybackStopped(sender As Object, e As EventArgs) Handles PhoneManager.PlaybackStopped
        InvokeIfRequired(Me, Sub()
                                 BTN_PlayToAll.Image = IconManager.GetImage(ControlTypes.PlayToAll)
                             End Sub)
    End Sub

    Private _Data As IEnumerable(Of PhoneCall)

    ''' <summary>
    ''' Setting this loads the calls into the combo box through prepareList. HandleDestroyed later
    ''' uses the same sequence to find which files to delete.
    ''' </summary>
    Public Property Data As IEnumerable(Of PhoneCall)
        Set(value As IEnumerable(Of PhoneCall))
            _Data = value

            prepareList(_Data)

        End Set
        Get
            Return _Data
        End Get
    End Property
End Class
