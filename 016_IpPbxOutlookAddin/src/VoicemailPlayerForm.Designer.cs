// NOTE: Do not change namespace!!!
namespace IpPbxOutlookAddin
{
	using AddinExpress.OL;
	using IpPbx.Client.Plugin.Outlook.RegistrySettings;
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Diagnostics.CodeAnalysis;
	using System.Drawing;
	using System.Linq;
	using System.Windows.Forms;

	public class VoicemailPlayerForm : ADXOlForm
    {
        // Log variable - do not change name
        private static readonly SWConfigDataSharedLib.Tracing.STraceInfo Log = 
            new SWConfigDataSharedLib.Tracing.STraceInfo(new 
                System.Diagnostics.TraceSwitch("TraceLevel","TraceLevel","2"), typeof(VoicemailPlayerForm), false);

        private const int DefaultFormHeight = 81;
        private bool isPlaying;
        private bool isPaused;
        private bool stopButtonEnabled;
        private bool playButtonEnabled;

        private bool deviceListComboBoxEnabled; // Helper, to prevent double event raise;
        private bool overComboBoxButtonEnabled;


        private AudioPlayer audioPlayer;
        private int oldSelectedIndex = -1;

        private bool mouseClickMove;

        public bool IsFirstItemVoicemail { get; set; }

        public int DpiPercent
        {
            get
            {
                int result;
                using (Graphics g = CreateGraphics())
                {
                    result = ((int)g.DpiX * 100) / 96;
                }

                return result;
            }
        }

        public string VoicemailFileName { get; set; }

        public VoicemailPlayerForm()
        {
            InitializeComponent();
            this.stopButton.FlatAppearance.BorderSize = 0;
            this.playButton.FlatAppearance.BorderSize = 0;

            int dpi = this.DpiPercent;
            this.Height = (DefaultFormHeight * dpi) / 100; 
        }

        public void InitializeFormVoicemail()
        {
            Log.TraceVerbose(nameof(InitializeFormVoicemail));
            if (!(this.AddinModule is AddinModule addinModule))
            {
                Log.TraceError("AddinModule is null in " + nameof(InitializeFormVoicemail));
                return;
            }

            if (addinModule.HostMajorVersion < 15)
            {
                Log.TraceVerbose($"Initializing during Form load is not done for this Outlook HostMajorVersion ({addinModule.HostMajorVersion}).");
                return;
            }

            if (addinModule.IsVoicemailPlayerInInspectorUsed())
            {
                PrepareMailItemInInspector(addinModule);
            }
            else
            {
                HideForm();
            }

            Log.TraceVerbose("SecondNewInspectorMethod done");
        }

        public void InitFile(Microsoft.Office.Interop.Outlook.Attachment attachment)
        {
            Log.TraceVerbose($"{nameof(InitFile)}(Outlook.Attachment, VoicemailFile, VoicemailPlayerForm)");
            if (attachment == null)
            {
                return;
            }

            string tempDir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Voicemails");
            try
            {
                if (!System.IO.Directory.Exists(tempDir))
                {
                    System.IO.Directory.CreateDirectory(tempDir);
                }
            }
            catch (UnauthorizedAccessException e)
            {
                Log.TraceException(e);
            }

            string baseDir = System.IO.Path.GetFullPath(tempDir);
            string fileName = System.IO.Path.GetFileName(attachment.FileName);
            tempDir = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, fileName));
            string basePrefix = baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString())
                ? baseDir
                : baseDir + System.IO.Path.DirectorySeparatorChar;
            if (string.IsNullOrEmpty(fileName) || !tempDir.StartsWith(basePrefix, StringComparison.OrdinalIgnoreCase))
            {
                Log.TraceError(nameof(InitFile), "Attachment file name does not resolve to a file inside the voicemail folder");
                return;
            }

            try
            {
                if (!System.IO.File.Exists(tempDir))
                {
                    attachment.SaveAsFile(tempDir);
                }
            }
            catch (System.IO.FileLoadException ex)
            {
                Log.TraceException(ex);
            }
            catch (UnauthorizedAccessException uaException)
            {
                Log.TraceException(uaException);
            }
            finally
            {
                this.VoicemailFileName = tempDir;
                if (System.IO.File.Exists(tempDir))
                {
                    InitializeAudioPlayer(CommonPlayerController.CurrentInstance.AudioDeviceIndex);
                }
            }
            
            Log.TraceVerbose($"{nameof(InitFile)}(Outlook.Attachment, VoicemailFile, VoicemailPlayerForm) done");
        }

        private void PrepareMailItemInInspector(AddinModule addinModule)
        {
            try
            {
                Microsoft.Office.Interop.Outlook._Inspector currentInspector = addinModule.NewInspector;
                if (currentInspector == null)
                {
                    Log.TraceVerbose($"{nameof(PrepareMailItemInInspector)}", "currentInspector is null");
                    return;
                }

                using (DisposableCom<object> currentItem = new DisposableCom<object>(currentInspector.CurrentItem))
                {
                    if (currentItem.Unassigned || !(currentItem.Inner is Microsoft.Office.Interop.Outlook.MailItem currentMailItem))
                    {
                        Log.TraceVerbose($"{nameof(PrepareMailItemInInspector)}", "current mailItem is null");
                        return;
                    }

                    using (DisposableCom<Microsoft.Office.Interop.Outlook.Attachments> attachments = new DisposableCom<Microsoft.Office.Interop.Outlook.Attachments>(currentMailItem.Attachments))
                    {
                        if (attachments.Unassigned || attachments.Inner.Count < 1)
                        {
                            Log.TraceVerbose($"{nameof(PrepareMailItemInInspector)}", "No attachments found");
                            return;
                        }

                        using (DisposableCom<Microsoft.Office.Interop.Outlook.Attachment> firstAttachment = new DisposableCom<Microsoft.Office.Interop.Outlook.Attachment>(attachments.Inner[1]))
                        {
                            InitFile(firstAttachment.Inner);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
        }

        private void VoicemailPlayerForm_ADXNewInspector(object sender, ADXOlForm.ADXNewInspectorEventArgs args)
        {
            Log.TraceVerbose("VoicemailPlayerUIForm_ADXNewInspector");
            if (!(this.AddinModule is AddinModule addInModule))
            {
                Log.TraceError("AddInModule is null in ADXNewInspector");
                return;
            }

            if (!addInModule.IsVoicemailPlayerInInspectorUsed())
            {
                DeregisterToAudioMessages();
                HideForm();
                Log.TraceVerbose("VoicemailPlayerUIForm_ADXNewInspector Done -> Form hidden");
                return;
            }

            RegisterToAudioMessages();

            if (addInModule.HostMajorVersion < 15)
            {
                PrepareMailItemInInspector(addInModule);
            }

            Log.TraceVerbose("VoicemailPlayerUIForm_ADXNewInspector done");
        }

        private void VoicemailPlayerForm_Load(object sender, EventArgs e)
        {
            InitializeFormVoicemail();
        }

        private void PlayButtonClick(object sender, EventArgs e)
        {
            if (isPlaying)
            {
                PausedUIState();
                return;
            }

            playTimer.Start();
            this.audioPlayer?.Play();
            isPlaying = true;
            isPaused = false;
        }

        private void PausedUIState()
        {
            Log.TraceVerbose(nameof(PausedUIState));
            playTimer.Stop();
            this.audioPlayer?.Pause();
            isPlaying = false;
            isPaused = true;
            playButton.ImageIndex = 0;
            Log.TraceVerbose($"{nameof(PausedUIState)} done");
        }

        private void PauseButtonClick(object sender, EventArgs e)
        {
            PausedUIState();
        }

        public void StopPlayback()
        {
            Log.TraceVerbose(nameof(StopPlayback));
            this.audioPlayer?.Stop();
            isPlaying = false;
            playTimer.Stop();
            isPaused = false;
            StopButtonState(false);
            Log.TraceVerbose($"{nameof(StopPlayback)} done");
        }

        private void StopButtonClick(object sender, EventArgs e)
        {
            Log.TraceVerbose(nameof(StopButtonClick));
            if (this.stopButtonEnabled)
            {
                StopPlayback();
                ClearUI();
            }
            Log.TraceVerbose($"{nameof(StopButtonClick)} done");
        }

        private void UpdateTrackBarControls()
        {
            Log.TraceVerbose(nameof(UpdateTrackBarControls));
            if (this.audioPlayer == null)
            {
                return;
            }

            int currentTime = (int)this.audioPlayer.CurrentTime.TotalSeconds;
            int fileDuration = this.audioPlayer.FileDuration;

            if (!mouseClickMove)
            {
                progressTrackBar.Value = (int)Math.Round((progressTrackBar.Maximum * (float)this.audioPlayer.CurrentTimePercent / 100), MidpointRounding.AwayFromZero);
            }

            if (isPaused || isPlaying)
            {
                timeTextBox.Text = $"{TimeSpan.FromSeconds(currentTime)} / {TimeSpan.FromSeconds(fileDuration)}";
            }
            else
            {
                timeTextBox.Text = $"{TimeSpan.FromSeconds(0)} / {TimeSpan.FromSeconds(fileDuration)}";
            }

            Log.TraceVerbose($"{nameof(UpdateTrackBarControls)} done");
        }

        private void PlayTimerTick(object sender, EventArgs e)
        {
            if (this.audioPlayer?.GetPlaybackState == NAudio.Wave.PlaybackState.Stopped)
            {
                isPlaying = false;
                playTimer.Stop();
                ClearUI();
            }
            
            UpdateTrackBarControls();
        }

        private void ClearUI()
        {
            Log.TraceVerbose(nameof(ClearUI));
            progressTrackBar.Value = 0;
            playButton.ImageIndex = 0;
            StopButtonState(false);
            DeviceListComboBoxState(true);
            UpdateTrackBarControls();
            Log.TraceVerbose($"{nameof(ClearUI)} done");
        }

        public void ShowForm()
        {
            try
            {
                if (this.RegionState == ADXRegionState.Hidden)
                {
                    try
                    {
                        this.RegionState = ADXRegionState.Minimized;
                    }
                    catch (Exception e)
                    {
                        Log.TraceExceptionVerbose(e, true);
                    }
                }

                if (this.Visible)
                {
                    return;
                }

                Show();
            }
            catch (Exception e)
            {
                Log.TraceExceptionVerbose(e, true);
            }
        }

        public void HideForm()
        {
            try
            {
                if (this.Visible)
                {
                    Hide();
                }

                if (this.RegionState != ADXRegionState.Minimized)
                {
                    return;
                }

                try
                {
                    this.RegionState = ADXRegionState.Hidden;
                }
                catch (Exception e)
                {
                    Log.TraceExceptionVerbose(e, true);
                }
            }
            catch (Exception e)
            {
                Log.TraceExceptionVerbose(e, true);
            }
        }

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg != (int)CommonPlayerController.AudioPlayerNotificationProp)
            {
                return;
            }

            OnAudioPlayerNotification(m.WParam, m.LParam);
        }

        private void FillComboBox()
        {
            Log.TraceVerbose(nameof(FillComboBox));
            this.deviceListComboBox.Items.Clear();
            List<string> names = CommonPlayerController.CurrentInstance.OutputDeviceList.Select(elem => elem.FriendlyName).ToList();
            foreach (string name in names)
            {
                this.deviceListComboBox.Items.Add(name);
            }

            Log.TraceVerbose($"{nameof(FillComboBox)} done");
        }

        private bool PreparePlayer(int index)
        {
            if (CommonPlayerController.CurrentInstance.OutputDeviceList.Count == 0)
            {
                return false;
            }

            EnableAllComponents();
            bool returnValue = false;
            try
            {
                if (audioPlayer == null)
                {
                    this.audioPlayer = new AudioPlayer();
                }

                this.audioPlayer.Stop();
                StopButtonState(false);

                FillComboBox();
                
                deviceListComboBox.SelectedIndex = index;

                volumeTrackBar.Value = (int)(volumeTrackBar.Maximum * ((float)CommonPlayerController.CurrentInstance.Volume / 100));
                returnValue = true;
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }

            return returnValue;
        }

        public void InitializeAudioPlayer(int deviceIndex)
        {
            Log.TraceVerbose(nameof(InitializeAudioPlayer));
            AudioInitializeStatus status = AudioInitializeStatus.FatalError;
            bool success = false;
            try
            {
                status = PreparePlayer(deviceIndex) ? 
                          this.audioPlayer.InitializePlayer(this.VoicemailFileName, CommonPlayerController.CurrentInstance.OutputDeviceList[deviceIndex].Guid, CommonPlayerController.CurrentInstance.Volume, deviceIndex) : 
                          AudioInitializeStatus.WaveInitError;

                if (status == AudioInitializeStatus.Success)
                {
                    UpdateTrackBarControls();
                    success = true;
                }
            }
            catch (Exception e)
            {
                Log.TraceException(e, true);
            }
            finally
            {
                if (!success)
                {
                    Log.TraceError(nameof(InitializeAudioPlayer), "Failed to initialize audio player! Disabling player");
                    DisableVoicemailPlayer(status);
                }
            }

            Log.TraceVerbose($"{nameof(InitializeAudioPlayer)} done");
        }

        public void DisableVoicemailPlayer(AudioInitializeStatus initStatus)
        {
            Log.TraceVerbose(nameof(DisableVoicemailPlayer));
            DisableAllComponents(initStatus);
            this.audioPlayer?.Dispose();
            this.audioPlayer = null;
            Log.TraceVerbose($"{nameof(DisableVoicemailPlayer)} done");
        }

        private void StopButtonState(bool state)
        {
            Log.TraceVerbose(nameof(StopButtonState), $"({state})");
            this.stopButtonEnabled = state;
            stopButton.ImageIndex = state ? 0 : 1;
            Log.TraceVerbose($"{nameof(StopButtonState)} done");
        }

        private void PlayButtonState(bool state)
        {
            Log.TraceVerbose(nameof(PlayButtonState), $"({state})");
            this.playButtonEnabled = state;
            playButton.ImageIndex = state ? 0 : 1;
            Log.TraceVerbose($"{nameof(PlayButtonState)} done");
        }

        private void DeviceListComboBoxState(bool state)
        {
            Log.TraceVerbose(nameof(DeviceListComboBoxState), $"({state})");
            this.deviceListComboBoxEnabled = state;
            this.overComboBoxButtonEnabled = state;
            Log.TraceVerbose($"{nameof(DeviceListComboBoxState)} done");
        }

        public void DisableAllComponents(AudioInitializeStatus initStatus)
        {
            Log.TraceVerbose($"{nameof(DisableAllComponents)}: Disabling all UI components");
            progressTrackBar.Value = 0;
            progressTrackBar.Enabled = false;
            volumeTrackBar.Enabled = false;
            PlayButtonState(false);
            StopButtonState(false);
            
            string time = TimeSpan.FromSeconds(0).ToString();
            timeTextBox.Text = time + " / " + time;

            if (initStatus != AudioInitializeStatus.WaveInitError || this.deviceListComboBox.Items.Count <= 1)
            {
                deviceListComboBox.Items.Clear();
                deviceListComboBox.Items.Insert(0, Properties.Resources.ResourceManager.GetString("NoDeviceAvailable") ?? "No device available");
                deviceListComboBox.SelectedIndex = 0;
                DeviceListComboBoxState(false);
            }

            playTimer.Enabled = false;
        }

        public void EnableAllComponents()
        {
            Log.TraceVerbose($"{nameof(EnableAllComponents)}: Enabling all UI components");
            progressTrackBar.Enabled = true;
            volumeTrackBar.Enabled = true;
            PlayButtonState(true);
            StopButtonState(true);
            DeviceListComboBoxState(true);
            playTimer.Enabled = true;
        }

        public void OnVolumeChanged(uint vlm)
        {
            Log.TraceVerbose($"{nameof(OnVolumeChanged)}", $"(Volume: {vlm})");
            volumeTrackBar.Value = (int)(volumeTrackBar.Maximum * ((float)CommonPlayerController.CurrentInstance.Volume / 100));
            this.audioPlayer?.SetVolume((float)CommonPlayerController.CurrentInstance.Volume / 100);
            Log.TraceVerbose($"{nameof(OnVolumeChanged)} Done");
        }

        public void OnAudioPlayerNotification(IntPtr wParam, IntPtr lParam)
        {
            AudioMessage msg = (AudioMessage)(int)wParam;

            Log.TraceVerbose(nameof(OnAudioPlayerNotification), $"(Message: {msg.ToString()} Param:{lParam})");

            switch (msg)
            {
                case AudioMessage.VolumeChanged:
                    OnVolumeChanged((uint)(int)lParam);
                    break;

                case AudioMessage.DeviceSelectionChanged:
                    OnDeviceSelectionChanged((int)lParam);
                    break;

                case AudioMessage.DisableVoicemailPlayer:
                    DisableVoicemailPlayer(AudioInitializeStatus.FatalError);
                    break;
            }
        }

        private void OnDeviceSelectionChanged(int deviceIndex)
        {
            string deviceGuid = "";
            try
            {
                deviceGuid = CommonPlayerController.CurrentInstance.OutputDeviceList[deviceIndex].Guid;
            }
            catch (Exception ex)
            {
                Log.TraceException(ex, true);
            }

            try
            {
                if (this.audioPlayer?.CurrentDeviceGuid != deviceGuid)
                {
                    InitializeAudioPlayer(deviceIndex);
                }
                else
                {
                    UpdateDeviceComboBox();
                }
            }
            catch (Exception ex)
            {
                Log.TraceException(ex, true);
            }
        }

        public void UpdateDeviceComboBox()
        {
            FillComboBox();
            try
            {
                deviceListComboBox.SelectedIndex = CommonPlayerController.CurrentInstance.AudioDeviceIndex;
            }
            catch (Exception ex)
            {
                Log.TraceException(ex, true);
            }
        }

        public void RegisterToAudioMessages()
        {
            CommonPlayerController.CurrentInstance.RegisterMessageTarget(this.Handle);

        }

        public void DeregisterToAudioMessages()
        {
            CommonPlayerController.CurrentInstance.DeregisterMessageTarget(this.Handle);
        }

        private void DevicelistComboBoxSelectionChanged(object sender, EventArgs e)
        {
            if (!this.deviceListComboBoxEnabled)
            {
                return;
            }

            if (oldSelectedIndex != deviceListComboBox.SelectedIndex && deviceListComboBox.Enabled)
            {
                oldSelectedIndex = deviceListComboBox.SelectedIndex;
                CommonPlayerController.CurrentInstance.AudioDeviceIndex = deviceListComboBox.SelectedIndex;
            }
        }

        private void ProgressTrackBarMouseDown(object sender, MouseEventArgs e)
        {
            mouseClickMove = true;
        }

        private int ProcessValue(int trackBarValue)
        {
            if (trackBarValue > progressTrackBar.Maximum)
            {
                return progressTrackBar.Maximum;
            }
            else if (trackBarValue < progressTrackBar.Minimum)
            {
                return progressTrackBar.Minimum;
            }
            return trackBarValue;
        }

        private void ProgressTrackBarMouseUp(object sender, MouseEventArgs e)
        {
            if (mouseClickMove)
            {
                double result = ((double)e.X / progressTrackBar.ActualSliderWidth) * (progressTrackBar.Maximum - progressTrackBar.Minimum);
                progressTrackBar.Value = ProcessValue(Convert.ToInt32(result));
                float val = (float)progressTrackBar.Value / (float)(progressTrackBar.Maximum);
                if (this.audioPlayer != null)
                {
                    this.audioPlayer.CurrentTime = TimeSpan.FromSeconds(this.audioPlayer.FileDuration * val);

                    double progress =
                        ((double)progressTrackBar.Value / (double)progressTrackBar.Maximum) *
                         this.audioPlayer.FileDuration;
                    timeTextBox.Text = $"{TimeSpan.FromSeconds(Convert.ToInt32(progress))} / {TimeSpan.FromSeconds(this.audioPlayer.FileDuration)}";
                }
            }
            mouseClickMove = false;
        }

        private void PlayButtonMouseEnter(object sender, EventArgs e)
        {
            if (!this.playButtonEnabled)
            {
                return;
            }

            if (!isPaused && isPlaying)
            {
                playButton.ImageIndex = 6;
            }
            else
            {
                playButton.ImageIndex = 2;
            }

        }

        private void PlayButtonMouseLeave(object sender, EventArgs e)
        {
            if (!this.playButtonEnabled)
            {
                return;
            }

            if (!isPaused && isPlaying)
            {
                playButton.ImageIndex = 4;
            }
            else
            {
                playButton.ImageIndex = 0;
            }
        }

        private void PlayButtonMouseDown(object sender, MouseEventArgs e)
        {
            if (!this.playButtonEnabled)
            {
                return;
            }

            if (!isPaused && isPlaying)
            {
                playButton.ImageIndex = 7;
            }
            else
            {
                playButton.ImageIndex = 3;
            }
        }

        private void PlayButtonMouseUp(object sender, MouseEventArgs e)
        {
            if (!this.playButtonEnabled)
            {
                return;
            }

            if (!isPaused && isPlaying)
            {
                playButton.ImageIndex = 4;
            }
            else
            {
                playButton.ImageIndex = 0;
            }
        }

        private void StopButtonMouseDown(object sender, MouseEventArgs e)
        {
            if (this.stopButtonEnabled)
            {
                stopButton.ImageIndex = 3;
            }
        }

        private void StopButtonMouseEnter(object sender, EventArgs e)
        {
            if (this.stopButtonEnabled)
            {
                stopButton.ImageIndex = 2;
            }
        }

        private void StopButtonMouseLeave(object sender, EventArgs e)
        {
            if (this.stopButtonEnabled)
            {
                stopButton.ImageIndex = 0;
            }
        }

        private void StopButtonMouseUp(object sender, MouseEventArgs e)
        {
            if (this.stopButtonEnabled)
            {
                stopButton.ImageIndex = 0;
            }
        }

        private void PlayButtonMouseClick(object sender, MouseEventArgs e)
        {
            if (!this.playButtonEnabled)
            {
                return;
            }

            if (isPlaying)
            {
                PausedUIState();
            }
            else
            {
                playTimer.Start();
                audioPlayer.Play();
                isPlaying = true;
                isPaused = false;
                StopButtonState(true);
            }
        }
        #region ButtonEnabled

        private void StopButtonEnabledChanged(object sender, EventArgs e)
        {
            this.stopButton.ImageIndex = (sender as Button).Enabled ? 0 : 1;
        }

        private void PlayButtonEnabledChanged(object sender, EventArgs e)
        {
            this.playButton.ImageIndex = (sender as Button).Enabled ? 0 : 1;
        }

        #endregion

        private void OverComboBoxButtonMouseClick(object sender, MouseEventArgs e)
        {
            if (this.overComboBoxButtonEnabled)
            {
                this.deviceListComboBox.DroppedDown = true;
            }
        }

        private void OverComboBoxButtonMouseEnter(object sender, EventArgs e)
        {
            if (this.overComboBoxButtonEnabled)
            {
                this.deviceListComboBox.Focus();
            }
        }

        [SuppressMessage("ReSharper", "LocalizableElement", Justification = "This is purely just for something, cant use desginer for this...")]
        private void DeviceListComboBoxDrawItem(object sender, DrawItemEventArgs e)
        {
            if (e.Index < 0)
            {
                return;
            }

            ComboBox combo = (sender as ComboBox);
            using (SolidBrush solidBrush = new SolidBrush(Color.Black)) 
            {
                if ((e.State & DrawItemState.Selected) == DrawItemState.Selected && deviceListComboBox.DroppedDown)
                {
                    e.Graphics.FillRectangle(Brushes.LightBlue, e.Bounds);

                    e.Graphics.DrawString(combo.Items[e.Index].ToString(), e.Font, solidBrush, e.Bounds);
                }
                else
                {
                    e.Graphics.FillRectangle(Brushes.White, e.Bounds);
                    e.Graphics.DrawString(combo.Items[e.Index].ToString(), e.Font, solidBrush, e.Bounds);
                }
            }
        }

        private void OverComboBoxButtonEnabledChanged(object sender, EventArgs e)
        {
            if ((sender as Button).Enabled)
            {
                this.overComboBoxButton.FlatAppearance.BorderSize = 0;
            }
            else
            {
                this.overComboBoxButton.FlatAppearance.BorderSize = 1;
                this.overComboBoxButton.FlatAppearance.BorderColor = Color.Gray;
            }
        }

        private void VolumeTrackBarMouseUp(object sender, MouseEventArgs e)
        {
            Log.TraceVerbose(nameof(VolumeTrackBarMouseUp));
            if (volumeTrackBar.Enabled)
            {
                CommonPlayerController.CurrentInstance.Volume = (uint)(((float)volumeTrackBar.Value / (float)volumeTrackBar.Maximum) * 100);
                this.audioPlayer?.SetVolume((float)CommonPlayerController.CurrentInstance.Volume / 100);
            }
            Log.TraceVerbose($"{nameof(VolumeTrackBarMouseUp)} done");
        }

        private void PlayButtonOnResize(object sender, EventArgs e)
        {
            // When UseSmartTags is set to true, the UI components cant detect Form's DPI change automatically
            if (playImageList.ImageSize == playButton.Size)
            {
                return;
            }

            using (ImageList imageList = new ImageList())
            {
                foreach (Image image in playImageList.Images)
                {
                    imageList.Images.Add(image);
                }

                playImageList.ImageSize = this.playButton.Size;
                playImageList.Images.Clear();

                foreach (Image image in imageList.Images)
                {
                    playImageList.Images.Add(image);
                }

                imageList.Images.Clear();

                foreach (Image image in stopImageList.Images)
                {
                    imageList.Images.Add(image);
                }

                stopImageList.ImageSize = this.stopButton.Size;

                foreach (Image image in imageList.Images)
                {
                    stopImageList.Images.Add(image);
                }
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }

                if (this.audioPlayer != null)
                {
                    this.audioPlayer.Dispose();
                    this.audioPlayer = null;
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(VoicemailPlayerForm));
            this.playButton = new System.Windows.Forms.Button();
            this.playImageList = new System.Windows.Forms.ImageList(this.components);
            this.stopButton = new System.Windows.Forms.Button();
            this.stopImageList = new System.Windows.Forms.ImageList(this.components);
            this.timeTextBox = new System.Windows.Forms.TextBox();
            this.deviceListComboBox = new System.Windows.Forms.ComboBox();
            this.playTimer = new System.Windows.Forms.Timer(this.components);
            this.tableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.textBoxVoicemailTitle = new System.Windows.Forms.TextBox();
            this.progressTrackBar = new IpPbxOutlookAddin.CustomTrackBar();
            this.volumeTrackBar = new IpPbxOutlookAddin.CustomTrackBar();
            this.volumeLowPictureBox = new System.Windows.Forms.PictureBox();
            this.volumeHighPictureBox = new System.Windows.Forms.PictureBox();
            this.comboBoxPanel = new System.Windows.Forms.Panel();
            this.overComboBoxButton = new System.Windows.Forms.Button();
            this.tableLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.volumeLowPictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.volumeHighPictureBox)).BeginInit();
            this.comboBoxPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // playButton
            // 
            this.playButton.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.playButton.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("playButton.BackgroundImage")));
            this.playButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.playButton.FlatAppearance.BorderSize = 0;
            this.playButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.playButton.ForeColor = System.Drawing.SystemColors.ControlLightLight;
            this.playButton.ImageIndex = 0;
            this.playButton.ImageList = this.playImageList;
            this.playButton.Location = new System.Drawing.Point(0, 44);
            this.playButton.Margin = new System.Windows.Forms.Padding(0);
            this.playButton.Name = "playButton";
            this.playButton.Size = new System.Drawing.Size(50, 35);
            this.playButton.TabIndex = 2;
            this.playButton.TabStop = false;
            this.playButton.UseVisualStyleBackColor = false;
            this.playButton.EnabledChanged += new System.EventHandler(this.PlayButtonEnabledChanged);
            this.playButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this.PlayButtonMouseClick);
            this.playButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.PlayButtonMouseDown);
            this.playButton.MouseEnter += new System.EventHandler(this.PlayButtonMouseEnter);
            this.playButton.MouseLeave += new System.EventHandler(this.PlayButtonMouseLeave);
            this.playButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.PlayButtonMouseUp);
            this.playButton.Resize += new System.EventHandler(this.PlayButtonOnResize);
            // 
            // playImageList
            // 
            this.playImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("playImageList.ImageStream")));
            this.playImageList.TransparentColor = System.Drawing.Color.Transparent;
            this.playImageList.Images.SetKeyName(0, "play_def.png");
            this.playImageList.Images.SetKeyName(1, "play_disabled.png");
            this.playImageList.Images.SetKeyName(2, "play_hover.png");
            this.playImageList.Images.SetKeyName(3, "play_pressed.png");
            this.playImageList.Images.SetKeyName(4, "pause_def.png");
            this.playImageList.Images.SetKeyName(5, "pause_disabled.png");
            this.playImageList.Images.SetKeyName(6, "pause_hover.png");
            this.playImageList.Images.SetKeyName(7, "pause_pressed.png");
            // 
            // stopButton
            // 
            this.stopButton.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.stopButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.stopButton.FlatAppearance.BorderSize = 0;
            this.stopButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.stopButton.ImageIndex = 1;
            this.stopButton.ImageList = this.stopImageList;
            this.stopButton.Location = new System.Drawing.Point(50, 44);
            this.stopButton.Margin = new System.Windows.Forms.Padding(0);
            this.stopButton.Name = "stopButton";
            this.stopButton.Size = new System.Drawing.Size(50, 35);
            this.stopButton.TabIndex = 4;
            this.stopButton.TabStop = false;
            this.stopButton.UseVisualStyleBackColor = false;
            this.stopButton.EnabledChanged += new System.EventHandler(this.StopButtonEnabledChanged);
            this.stopButton.Click += new System.EventHandler(this.StopButtonClick);
            this.stopButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.StopButtonMouseDown);
            this.stopButton.MouseEnter += new System.EventHandler(this.StopButtonMouseEnter);
            this.stopButton.MouseLeave += new System.EventHandler(this.StopButtonMouseLeave);
            this.stopButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.StopButtonMouseUp);
            // 
            // stopImageList
            // 
            this.stopImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("stopImageList.ImageStream")));
            this.stopImageList.TransparentColor = System.Drawing.Color.Transparent;
            this.stopImageList.Images.SetKeyName(0, "stop_def.png");
            this.stopImageList.Images.SetKeyName(1, "stop_disabled.png");
            this.stopImageList.Images.SetKeyName(2, "stop_hover.png");
            this.stopImageList.Images.SetKeyName(3, "stop_pressed.png");
            // 
            // timeTextBox
            // 
            this.timeTextBox.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.timeTextBox.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.timeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.timeTextBox.Enabled = false;
            this.timeTextBox.Location = new System.Drawing.Point(336, 55);
            this.timeTextBox.Name = "timeTextBox";
            this.timeTextBox.ReadOnly = true;
            this.timeTextBox.Size = new System.Drawing.Size(102, 13);
            this.timeTextBox.TabIndex = 5;
            this.timeTextBox.TabStop = false;
            this.timeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // deviceListComboBox
            // 
            this.deviceListComboBox.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right));
            this.deviceListComboBox.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.deviceListComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.deviceListComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.deviceListComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.deviceListComboBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.deviceListComboBox.FormattingEnabled = true;
            this.deviceListComboBox.Location = new System.Drawing.Point(0, 1);
            this.deviceListComboBox.Margin = new System.Windows.Forms.Padding(0);
            this.deviceListComboBox.Name = "deviceListComboBox";
            this.deviceListComboBox.Size = new System.Drawing.Size(198, 23);
            this.deviceListComboBox.TabIndex = 6;
            this.deviceListComboBox.TabStop = false;
            this.deviceListComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.DeviceListComboBoxDrawItem);
            this.deviceListComboBox.SelectedIndexChanged += new System.EventHandler(this.DevicelistComboBoxSelectionChanged);
            // 
            // playTimer
            // 
            this.playTimer.Tick += new System.EventHandler(this.PlayTimerTick);
            // 
            // tableLayoutPanel
            // 
            this.tableLayoutPanel.AutoScroll = true;
            this.tableLayoutPanel.AutoSize = true;
            this.tableLayoutPanel.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.tableLayoutPanel.ColumnCount = 7;
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.tableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.tableLayoutPanel.Controls.Add(this.stopButton, 1, 1);
            this.tableLayoutPanel.Controls.Add(this.playButton, 0, 1);
            this.tableLayoutPanel.Controls.Add(this.textBoxVoicemailTitle, 0, 0);
            this.tableLayoutPanel.Controls.Add(this.progressTrackBar, 2, 1);
            this.tableLayoutPanel.Controls.Add(this.volumeTrackBar, 5, 1);
            this.tableLayoutPanel.Controls.Add(this.timeTextBox, 3, 1);
            this.tableLayoutPanel.Controls.Add(this.volumeLowPictureBox, 4, 1);
            this.tableLayoutPanel.Controls.Add(this.volumeHighPictureBox, 6, 1);
            this.tableLayoutPanel.Controls.Add(this.comboBoxPanel, 4, 0);
            this.tableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanel.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanel.MinimumSize = new System.Drawing.Size(540, 69);
            this.tableLayoutPanel.Name = "tableLayoutPanel";
            this.tableLayoutPanel.RowCount = 2;
            this.tableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.tableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel.Size = new System.Drawing.Size(650, 72);
            this.tableLayoutPanel.TabIndex = 7;
            // 
            // textBoxVoicemailTitle
            // 
            this.textBoxVoicemailTitle.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.textBoxVoicemailTitle.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tableLayoutPanel.SetColumnSpan(this.textBoxVoicemailTitle, 3);
            this.textBoxVoicemailTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.textBoxVoicemailTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.textBoxVoicemailTitle.ForeColor = System.Drawing.SystemColors.GrayText;
            this.textBoxVoicemailTitle.Location = new System.Drawing.Point(3, 3);
            this.textBoxVoicemailTitle.MinimumSize = new System.Drawing.Size(215, 22);
            this.textBoxVoicemailTitle.Name = "textBoxVoicemailTitle";
            this.textBoxVoicemailTitle.ReadOnly = true;
            this.textBoxVoicemailTitle.Size = new System.Drawing.Size(264, 22);
            this.textBoxVoicemailTitle.TabIndex = 7;
            this.textBoxVoicemailTitle.TabStop = false;
            this.textBoxVoicemailTitle.Text = Properties.Resources.ResourceManager.GetString("VoicemailPlayerName");
            // 
            // progressTrackBar
            // 
            this.progressTrackBar.BackTrackBarImage = ((System.Drawing.Image)(resources.GetObject("progressTrackBar.BackTrackBarImage")));
            this.progressTrackBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.progressTrackBar.FrontTrackBarImage = ((System.Drawing.Image)(resources.GetObject("progressTrackBar.FrontTrackBarImage")));
            this.progressTrackBar.Location = new System.Drawing.Point(115, 47);
            this.progressTrackBar.Margin = new System.Windows.Forms.Padding(15, 3, 3, 3);
            this.progressTrackBar.MinimumSize = new System.Drawing.Size(110, 35);
            this.progressTrackBar.Name = "progressTrackBar";
            this.progressTrackBar.Size = new System.Drawing.Size(214, 35);
            this.progressTrackBar.TabIndex = 6;
            this.progressTrackBar.TabStop = false;
            this.progressTrackBar.ThumbTrackBarImage = ((System.Drawing.Image)(resources.GetObject("progressTrackBar.ThumbTrackBarImage")));
            this.progressTrackBar.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ProgressTrackBarMouseDown);
            this.progressTrackBar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.ProgressTrackBarMouseUp);
            // 
            // volumeTrackBar
            // 
            this.volumeTrackBar.AutoSize = true;
            this.volumeTrackBar.BackTrackBarImage = ((System.Drawing.Image)(resources.GetObject("volumeTrackBar.BackTrackBarImage")));
            this.volumeTrackBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.volumeTrackBar.FrontTrackBarImage = ((System.Drawing.Image)(resources.GetObject("volumeTrackBar.FrontTrackBarImage")));
            this.volumeTrackBar.Location = new System.Drawing.Point(493, 48);
            this.volumeTrackBar.Margin = new System.Windows.Forms.Padding(7, 4, 4, 4);
            this.volumeTrackBar.Name = "volumeTrackBar";
            this.volumeTrackBar.Size = new System.Drawing.Size(109, 27);
            this.volumeTrackBar.TabIndex = 9;
            this.volumeTrackBar.TabStop = false;
            this.volumeTrackBar.ThumbTrackBarImage = ((System.Drawing.Image)(resources.GetObject("volumeTrackBar.ThumbTrackBarImage")));
            this.volumeTrackBar.MouseUp += new System.Windows.Forms.MouseEventHandler(this.VolumeTrackBarMouseUp);
            // 
            // volumeLowPictureBox
            // 
            this.volumeLowPictureBox.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.volumeLowPictureBox.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("volumeLowPictureBox.BackgroundImage")));
            this.volumeLowPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.volumeLowPictureBox.Location = new System.Drawing.Point(451, 48);
            this.volumeLowPictureBox.Name = "volumeLowPictureBox";
            this.volumeLowPictureBox.Size = new System.Drawing.Size(26, 26);
            this.volumeLowPictureBox.TabIndex = 10;
            this.volumeLowPictureBox.TabStop = false;
            // 
            // volumeHighPictureBox
            // 
            this.volumeHighPictureBox.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.volumeHighPictureBox.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("volumeHighPictureBox.BackgroundImage")));
            this.volumeHighPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.volumeHighPictureBox.Location = new System.Drawing.Point(615, 48);
            this.volumeHighPictureBox.Name = "volumeHighPictureBox";
            this.volumeHighPictureBox.Size = new System.Drawing.Size(26, 26);
            this.volumeHighPictureBox.TabIndex = 11;
            this.volumeHighPictureBox.TabStop = false;
            // 
            // comboBoxPanel
            // 
            this.comboBoxPanel.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.tableLayoutPanel.SetColumnSpan(this.comboBoxPanel, 3);
            this.comboBoxPanel.Controls.Add(this.overComboBoxButton);
            this.comboBoxPanel.Controls.Add(this.deviceListComboBox);
            this.comboBoxPanel.Location = new System.Drawing.Point(451, 9);
            this.comboBoxPanel.MinimumSize = new System.Drawing.Size(150, 24);
            this.comboBoxPanel.Name = "comboBoxPanel";
            this.comboBoxPanel.Size = new System.Drawing.Size(196, 26);
            this.comboBoxPanel.TabIndex = 12;
            // 
            // overComboBoxButton
            // 
            this.overComboBoxButton.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.overComboBoxButton.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("overComboBoxButton.BackgroundImage")));
            this.overComboBoxButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.overComboBoxButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.overComboBoxButton.Location = new System.Drawing.Point(174, 1);
            this.overComboBoxButton.Name = "overComboBoxButton";
            this.overComboBoxButton.Size = new System.Drawing.Size(23, 23);
            this.overComboBoxButton.TabIndex = 7;
            this.overComboBoxButton.TabStop = false;
            this.overComboBoxButton.UseVisualStyleBackColor = false;
            this.overComboBoxButton.EnabledChanged += new System.EventHandler(this.OverComboBoxButtonEnabledChanged);
            this.overComboBoxButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this.OverComboBoxButtonMouseClick);
            this.overComboBoxButton.MouseEnter += new System.EventHandler(this.OverComboBoxButtonMouseEnter);
            // 
            // VoicemailPlayerForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.ClientSize = new System.Drawing.Size(650, 72);
            this.Controls.Add(this.tableLayoutPanel);
            this.ForeColor = System.Drawing.SystemColors.ControlLightLight;
            this.Location = new System.Drawing.Point(0, 0);
            this.MinimumSize = new System.Drawing.Size(540, 69);
            this.Name = "VoicemailPlayerForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "VoicemailPlayerForm";
            this.ADXNewInspector += new AddinExpress.OL.ADXOlForm.ADXNewInspectorEventHandler(this.VoicemailPlayerForm_ADXNewInspector);
            this.Load += new System.EventHandler(this.VoicemailPlayerForm_Load);
            this.tableLayoutPanel.ResumeLayout(false);
            this.tableLayoutPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.volumeLowPictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.volumeHighPictureBox)).EndInit();
            this.comboBoxPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button playButton;
        private System.Windows.Forms.Button stopButton;
        private System.Windows.Forms.TextBox timeTextBox;
        private System.Windows.Forms.ComboBox deviceListComboBox;
        private System.Windows.Forms.Timer playTimer;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel;
        private System.Windows.Forms.TextBox textBoxVoicemailTitle;
        private IpPbxOutlookAddin.CustomTrackBar progressTrackBar;
        private IpPbxOutlookAddin.CustomTrackBar volumeTrackBar;
        private System.Windows.Forms.PictureBox volumeLowPictureBox;
        private System.Windows.Forms.PictureBox volumeHighPictureBox;
        private System.Windows.Forms.ImageList playImageList;
        private System.Windows.Forms.ImageList stopImageList;
        private System.Windows.Forms.Panel comboBoxPanel;
        private System.Windows.Forms.Button overComboBoxButton;
    }
}
