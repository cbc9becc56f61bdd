<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MediaPlayer
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TrackBarControl = New DevExpress.XtraEditors.TrackBarControl()
        Me.BTN_PlayToMe = New DevExpress.XtraEditors.SimpleButton()
        Me.PlayTimeGaugeControl = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.PlayTimeGauge = New DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge()
        Me.VolumeTrackBarControl = New DevExpress.XtraEditors.TrackBarControl()
        Me.BTN_PlayToAll = New DevExpress.XtraEditors.SimpleButton()
        Me.RecordingsComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.TrackBarControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PlayTimeGauge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VolumeTrackBarControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VolumeTrackBarControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecordingsComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackBarControl
        '
        Me.TrackBarControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBarControl.EditValue = 10
        Me.TrackBarControl.Location = New System.Drawing.Point(3, 114)
        Me.TrackBarControl.Name = "TrackBarControl"
        Me.TrackBarControl.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TrackBarControl.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TrackBarControl.Properties.ShowValueToolTip = True
        Me.TrackBarControl.Properties.TickFrequency = 10
        Me.TrackBarControl.Size = New System.Drawing.Size(163, 45)
        Me.TrackBarControl.TabIndex = 0
        Me.TrackBarControl.Value = 10
        '
        'BTN_PlayToMe
        '
        Me.BTN_PlayToMe.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.BTN_PlayToMe.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_PlayToMe.Location = New System.Drawing.Point(3, 3)
        Me.BTN_PlayToMe.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_PlayToMe.Name = "BTN_PlayToMe"
        Me.BTN_PlayToMe.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_PlayToMe.Size = New System.Drawing.Size(34, 34)
        Me.BTN_PlayToMe.TabIndex = 4
        '
        'PlayTimeGaugeControl
        '
        Me.PlayTimeGaugeControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayTimeGaugeControl.BackColor = System.Drawing.Color.Transparent
        Me.PlayTimeGaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PlayTimeGaugeControl.Gauges.AddRange(New DevExpress.XtraGauges.Base.IGauge() {Me.PlayTimeGauge})
        Me.PlayTimeGaugeControl.Location = New System.Drawing.Point(3, 43)
        Me.PlayTimeGaugeControl.Name = "PlayTimeGaugeControl"
        Me.PlayTimeGaugeControl.Size = New System.Drawing.Size(164, 65)
        Me.PlayTimeGaugeControl.TabIndex = 5
        '
        'PlayTimeGauge
        '
        Me.PlayTimeGauge.AppearanceOff.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject("Color:White")
        Me.PlayTimeGauge.AppearanceOn.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject("Color:Black")
        Me.PlayTimeGauge.Bounds = New System.Drawing.Rectangle(6, 6, 152, 53)
        Me.PlayTimeGauge.DigitCount = 5
        Me.PlayTimeGauge.DisplayMode = DevExpress.XtraGauges.Core.Model.DigitalGaugeDisplayMode.[Default]
        Me.PlayTimeGauge.Name = "PlayTimeGauge"
        Me.PlayTimeGauge.Padding = New DevExpress.XtraGauges.Core.Base.TextSpacing(0, 0, 0, 0)
        Me.PlayTimeGauge.Text = "00:00:00"
        '
        'VolumeTrackBarControl
        '
        Me.VolumeTrackBarControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VolumeTrackBarControl.EditValue = 85
        Me.VolumeTrackBarControl.Location = New System.Drawing.Point(166, 0)
        Me.VolumeTrackBarControl.Name = "VolumeTrackBarControl"
        Me.VolumeTrackBarControl.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.VolumeTrackBarControl.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.VolumeTrackBarControl.Properties.Maximum = 100
        Me.VolumeTrackBarControl.Properties.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.VolumeTrackBarControl.Properties.ShowValueToolTip = True
        Me.VolumeTrackBarControl.Properties.TickFrequency = 10
        Me.VolumeTrackBarControl.Size = New System.Drawing.Size(45, 155)
        Me.VolumeTrackBarControl.TabIndex = 7
        Me.VolumeTrackBarControl.Value = 85
        '
        'BTN_PlayToAll
        '
        Me.BTN_PlayToAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_PlayToAll.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.BTN_PlayToAll.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_PlayToAll.Location = New System.Drawing.Point(126, 3)
        Me.BTN_PlayToAll.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_PlayToAll.Name = "BTN_PlayToAll"
        Me.BTN_PlayToAll.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_PlayToAll.Size = New System.Drawing.Size(34, 34)
        Me.BTN_PlayToAll.TabIndex = 8
        '
        'RecordingsComboBox
        '
        Me.RecordingsComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecordingsComboBox.Location = New System.Drawing.Point(0, 161)
        Me.RecordingsComboBox.Name = "RecordingsComboBox"
        Me.RecordingsComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RecordingsComboBox.Size = New System.Drawing.Size(211, 20)
        Me.RecordingsComboBox.TabIndex = 9
        '
        'MediaPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RecordingsComboBox)
        Me.Controls.Add(Me.BTN_PlayToAll)
        Me.Controls.Add(Me.VolumeTrackBarControl)
        Me.Controls.Add(Me.PlayTimeGaugeControl)
        Me.Controls.Add(Me.BTN_PlayToMe)
        Me.Controls.Add(Me.TrackBarControl)
        Me.Name = "MediaPlayer"
        Me.Size = New System.Drawing.Size(216, 185)
        CType(Me.TrackBarControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PlayTimeGauge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VolumeTrackBarControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VolumeTrackBarControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecordingsComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TrackBarControl As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents BTN_PlayToMe As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PlayTimeGaugeControl As DevExpress.XtraGauges.Win.GaugeControl
    Public WithEvents PlayTimeGauge As DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge
    Friend WithEvents VolumeTrackBarControl As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents BTN_PlayToAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RecordingsComboBox As DevExpress.XtraEditors.ComboBoxEdit
End Class
