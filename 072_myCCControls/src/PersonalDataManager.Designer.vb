<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonalDataManager
    Inherits DevExpress.XtraEditors.XtraUserControl

    'PersonalDataManager overrides dispose to clean up the component list.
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
        Me.ModeToggleSwitch = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PersonalDataLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.PersonalDataTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.CharsToHideLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.NumberOfCharsToHideTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.SendRequestSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.ModeToggleSwitch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PersonalDataTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberOfCharsToHideTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ModeToggleSwitch
        '
        Me.ModeToggleSwitch.Location = New System.Drawing.Point(3, 3)
        Me.ModeToggleSwitch.Name = "ModeToggleSwitch"
        Me.ModeToggleSwitch.Properties.OffText = "Anonymize"
        Me.ModeToggleSwitch.Properties.OnText = "Delete"
        Me.ModeToggleSwitch.Size = New System.Drawing.Size(140, 24)
        Me.ModeToggleSwitch.TabIndex = 0
        '
        'PersonalDataLabelControl
        '
        Me.PersonalDataLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.PersonalDataLabelControl.Location = New System.Drawing.Point(3, 54)
        Me.PersonalDataLabelControl.Name = "PersonalDataLabelControl"
        Me.PersonalDataLabelControl.Size = New System.Drawing.Size(140, 22)
        Me.PersonalDataLabelControl.TabIndex = 1
        Me.PersonalDataLabelControl.Text = "Personal data"
        '
        'PersonalDataTextEdit
        '
        Me.PersonalDataTextEdit.Location = New System.Drawing.Point(167, 56)
        Me.PersonalDataTextEdit.Name = "PersonalDataTextEdit"
        Me.PersonalDataTextEdit.Size = New System.Drawing.Size(216, 20)
        Me.PersonalDataTextEdit.TabIndex = 2
        '
        'CharsToHideLabelControl
        '
        Me.CharsToHideLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.CharsToHideLabelControl.Location = New System.Drawing.Point(3, 82)
        Me.CharsToHideLabelControl.Name = "CharsToHideLabelControl"
        Me.CharsToHideLabelControl.Size = New System.Drawing.Size(140, 22)
        Me.CharsToHideLabelControl.TabIndex = 3
        Me.CharsToHideLabelControl.Text = "Charcters to hide"
        '
        'NumberOfCharsToHideTextEdit
        '
        Me.NumberOfCharsToHideTextEdit.Location = New System.Drawing.Point(167, 84)
        Me.NumberOfCharsToHideTextEdit.Name = "NumberOfCharsToHideTextEdit"
        Me.NumberOfCharsToHideTextEdit.Properties.Mask.BeepOnError = True
        Me.NumberOfCharsToHideTextEdit.Properties.Mask.EditMask = "##"
        Me.NumberOfCharsToHideTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Simple
        Me.NumberOfCharsToHideTextEdit.Size = New System.Drawing.Size(26, 20)
        Me.NumberOfCharsToHideTextEdit.TabIndex = 4
        '
        'SendRequestSimpleButton
        '
        Me.SendRequestSimpleButton.Location = New System.Drawing.Point(3, 125)
        Me.SendRequestSimpleButton.Name = "SendRequestSimpleButton"
        Me.SendRequestSimpleButton.Size = New System.Drawing.Size(92, 65)
        Me.SendRequestSimpleButton.TabIndex = 5
        Me.SendRequestSimpleButton.Text = "SimpleButton1"
        '
        'PersonalDataManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SendRequestSimpleButton)
        Me.Controls.Add(Me.NumberOfCharsToHideTextEdit)
        Me.Controls.Add(Me.CharsToHideLabelControl)
        Me.Controls.Add(Me.PersonalDataTextEdit)
        Me.Controls.Add(Me.PersonalDataLabelControl)
        Me.Controls.Add(Me.ModeToggleSwitch)
        Me.Name = "PersonalDataManager"
        Me.Size = New System.Drawing.Size(611, 298)
        CType(Me.ModeToggleSwitch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PersonalDataTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberOfCharsToHideTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ModeToggleSwitch As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PersonalDataLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PersonalDataTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CharsToHideLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NumberOfCharsToHideTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SendRequestSimpleButton As DevExpress.XtraEditors.SimpleButton

End Class
