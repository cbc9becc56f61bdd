<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ActivationRequestControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TitleLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ResellerLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ResellerTB = New DevExpress.XtraEditors.TextEdit()
        Me.WWWLBL = New DevExpress.XtraEditors.LabelControl()
        Me.WWWTB = New DevExpress.XtraEditors.TextEdit()
        Me.PhoneLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PhoneTB = New DevExpress.XtraEditors.TextEdit()
        Me.EMailLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMailTB = New DevExpress.XtraEditors.TextEdit()
        Me.LastNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.LastNameTB = New DevExpress.XtraEditors.TextEdit()
        Me.FirstNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.FirstNameTB = New DevExpress.XtraEditors.TextEdit()
        Me.CityLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CityTB = New DevExpress.XtraEditors.TextEdit()
        Me.ZIPLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ZIPTB = New DevExpress.XtraEditors.TextEdit()
        Me.StreetLBL = New DevExpress.XtraEditors.LabelControl()
        Me.StreetTB = New DevExpress.XtraEditors.TextEdit()
        Me.CompanyNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CompanyNameTB = New DevExpress.XtraEditors.TextEdit()
        Me.SaveButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ReasonLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NumberTB = New DevExpress.XtraEditors.TextEdit()
        Me.NumberLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CountryTB = New DevExpress.XtraEditors.TextEdit()
        Me.CountryLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TitleCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ReasonCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ApplyButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ActivateAsPayByUseCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ActivateAsPayByUseStandbyCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.ResellerTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WWWTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhoneTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LastNameTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirstNameTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CityTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZIPTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StreetTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanyNameTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CountryTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TitleCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReasonCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivateAsPayByUseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivateAsPayByUseStandbyCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TitleLBL
        '
        Me.TitleLBL.Location = New System.Drawing.Point(13, 188)
        Me.TitleLBL.Name = "TitleLBL"
        Me.TitleLBL.Size = New System.Drawing.Size(31, 13)
        Me.TitleLBL.TabIndex = 33
        Me.TitleLBL.Text = "Label1"
        '
        'ResellerLBL
        '
        Me.ResellerLBL.Location = New System.Drawing.Point(13, 320)
        Me.ResellerLBL.Name = "ResellerLBL"
        Me.ResellerLBL.Size = New System.Drawing.Size(31, 13)
        Me.ResellerLBL.TabIndex = 33
        Me.ResellerLBL.Text = "Label1"
        '
        'ResellerTB
        '
        Me.ResellerTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResellerTB.EditValue = "Reseller"
        Me.ResellerTB.Location = New System.Drawing.Point(13, 336)
        Me.ResellerTB.Name = "ResellerTB"
        Me.ResellerTB.Size = New System.Drawing.Size(460, 20)
        Me.ResellerTB.TabIndex = 14
        '
        'WWWLBL
        '
        Me.WWWLBL.Location = New System.Drawing.Point(13, 143)
        Me.WWWLBL.Name = "WWWLBL"
        Me.WWWLBL.Size = New System.Drawing.Size(31, 13)
        Me.WWWLBL.TabIndex = 33
        Me.WWWLBL.Text = "Label1"
        '
        'WWWTB
        '
        Me.WWWTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WWWTB.EditValue = "www"
        Me.WWWTB.Location = New System.Drawing.Point(13, 159)
        Me.WWWTB.Name = "WWWTB"
        Me.WWWTB.Size = New System.Drawing.Size(460, 20)
        Me.WWWTB.TabIndex = 7
        '
        'PhoneLBL
        '
        Me.PhoneLBL.Location = New System.Drawing.Point(216, 254)
        Me.PhoneLBL.Name = "PhoneLBL"
        Me.PhoneLBL.Size = New System.Drawing.Size(31, 13)
        Me.PhoneLBL.TabIndex = 33
        Me.PhoneLBL.Text = "Label1"
        '
        'PhoneTB
        '
        Me.PhoneTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhoneTB.EditValue = "phone"
        Me.PhoneTB.Location = New System.Drawing.Point(216, 270)
        Me.PhoneTB.Name = "PhoneTB"
        Me.PhoneTB.Size = New System.Drawing.Size(256, 20)
        Me.PhoneTB.TabIndex = 12
        '
        'EMailLBL
        '
        Me.EMailLBL.Location = New System.Drawing.Point(13, 254)
        Me.EMailLBL.Name = "EMailLBL"
        Me.EMailLBL.Size = New System.Drawing.Size(31, 13)
        Me.EMailLBL.TabIndex = 33
        Me.EMailLBL.Text = "Label1"
        '
        'EMailTB
        '
        Me.EMailTB.EditValue = "e-mail"
        Me.EMailTB.Location = New System.Drawing.Point(13, 270)
        Me.EMailTB.Name = "EMailTB"
        Me.EMailTB.Size = New System.Drawing.Size(180, 20)
        Me.EMailTB.TabIndex = 11
        '
        'LastNameLBL
        '
        Me.LastNameLBL.Location = New System.Drawing.Point(216, 217)
        Me.LastNameLBL.Name = "LastNameLBL"
        Me.LastNameLBL.Size = New System.Drawing.Size(31, 13)
        Me.LastNameLBL.TabIndex = 33
        Me.LastNameLBL.Text = "Label1"
        '
        'LastNameTB
        '
        Me.LastNameTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LastNameTB.EditValue = "Last Name"
        Me.LastNameTB.Location = New System.Drawing.Point(216, 233)
        Me.LastNameTB.Name = "LastNameTB"
        Me.LastNameTB.Size = New System.Drawing.Size(256, 20)
        Me.LastNameTB.TabIndex = 10
        '
        'FirstNameLBL
        '
        Me.FirstNameLBL.Location = New System.Drawing.Point(13, 217)
        Me.FirstNameLBL.Name = "FirstNameLBL"
        Me.FirstNameLBL.Size = New System.Drawing.Size(31, 13)
        Me.FirstNameLBL.TabIndex = 33
        Me.FirstNameLBL.Text = "Label1"
        '
        'FirstNameTB
        '
        Me.FirstNameTB.EditValue = "First Name"
        Me.FirstNameTB.Location = New System.Drawing.Point(13, 233)
        Me.FirstNameTB.Name = "FirstNameTB"
        Me.FirstNameTB.Size = New System.Drawing.Size(180, 20)
        Me.FirstNameTB.TabIndex = 9
        '
        'CityLBL
        '
        Me.CityLBL.Location = New System.Drawing.Point(74, 92)
        Me.CityLBL.Name = "CityLBL"
        Me.CityLBL.Size = New System.Drawing.Size(31, 13)
        Me.CityLBL.TabIndex = 33
        Me.CityLBL.Text = "Label3"
        '
        'CityTB
        '
        Me.CityTB.EditValue = "City"
        Me.CityTB.Location = New System.Drawing.Point(74, 108)
        Me.CityTB.Name = "CityTB"
        Me.CityTB.Size = New System.Drawing.Size(131, 20)
        Me.CityTB.TabIndex = 5
        '
        'ZIPLBL
        '
        Me.ZIPLBL.Location = New System.Drawing.Point(13, 92)
        Me.ZIPLBL.Name = "ZIPLBL"
        Me.ZIPLBL.Size = New System.Drawing.Size(31, 13)
        Me.ZIPLBL.TabIndex = 31
        Me.ZIPLBL.Text = "Label2"
        '
        'ZIPTB
        '
        Me.ZIPTB.EditValue = "ZIP"
        Me.ZIPTB.Location = New System.Drawing.Point(13, 108)
        Me.ZIPTB.Name = "ZIPTB"
        Me.ZIPTB.Size = New System.Drawing.Size(51, 20)
        Me.ZIPTB.TabIndex = 4
        '
        'StreetLBL
        '
        Me.StreetLBL.Location = New System.Drawing.Point(13, 47)
        Me.StreetLBL.Name = "StreetLBL"
        Me.StreetLBL.Size = New System.Drawing.Size(31, 13)
        Me.StreetLBL.TabIndex = 30
        Me.StreetLBL.Text = "Label1"
        '
        'StreetTB
        '
        Me.StreetTB.EditValue = "Street"
        Me.StreetTB.Location = New System.Drawing.Point(13, 63)
        Me.StreetTB.Name = "StreetTB"
        Me.StreetTB.Size = New System.Drawing.Size(193, 20)
        Me.StreetTB.TabIndex = 2
        '
        'CompanyNameLBL
        '
        Me.CompanyNameLBL.Location = New System.Drawing.Point(13, 7)
        Me.CompanyNameLBL.Name = "CompanyNameLBL"
        Me.CompanyNameLBL.Size = New System.Drawing.Size(31, 13)
        Me.CompanyNameLBL.TabIndex = 0
        Me.CompanyNameLBL.Text = "Label1"
        '
        'CompanyNameTB
        '
        Me.CompanyNameTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CompanyNameTB.EditValue = "Company Name"
        Me.CompanyNameTB.Location = New System.Drawing.Point(13, 23)
        Me.CompanyNameTB.Name = "CompanyNameTB"
        Me.CompanyNameTB.Size = New System.Drawing.Size(460, 20)
        Me.CompanyNameTB.TabIndex = 1
        '
        'SaveButton
        '
        Me.SaveButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveButton.Location = New System.Drawing.Point(286, 408)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(90, 23)
        Me.SaveButton.TabIndex = 2
        Me.SaveButton.Text = "Send"
        '
        'ReasonLBL
        '
        Me.ReasonLBL.Location = New System.Drawing.Point(13, 301)
        Me.ReasonLBL.Name = "ReasonLBL"
        Me.ReasonLBL.Size = New System.Drawing.Size(31, 13)
        Me.ReasonLBL.TabIndex = 33
        Me.ReasonLBL.Text = "Label1"
        '
        'NumberTB
        '
        Me.NumberTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberTB.EditValue = "Number"
        Me.NumberTB.Location = New System.Drawing.Point(216, 63)
        Me.NumberTB.Name = "NumberTB"
        Me.NumberTB.Size = New System.Drawing.Size(256, 20)
        Me.NumberTB.TabIndex = 3
        '
        'NumberLBL
        '
        Me.NumberLBL.Location = New System.Drawing.Point(216, 47)
        Me.NumberLBL.Name = "NumberLBL"
        Me.NumberLBL.Size = New System.Drawing.Size(31, 13)
        Me.NumberLBL.TabIndex = 32
        Me.NumberLBL.Text = "Label1"
        '
        'CountryTB
        '
        Me.CountryTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountryTB.EditValue = "Country"
        Me.CountryTB.Location = New System.Drawing.Point(216, 108)
        Me.CountryTB.Name = "CountryTB"
        Me.CountryTB.Size = New System.Drawing.Size(256, 20)
        Me.CountryTB.TabIndex = 6
        '
        'CountryLBL
        '
        Me.CountryLBL.Location = New System.Drawing.Point(216, 92)
        Me.CountryLBL.Name = "CountryLBL"
        Me.CountryLBL.Size = New System.Drawing.Size(31, 13)
        Me.CountryLBL.TabIndex = 33
        Me.CountryLBL.Text = "Label1"
        '
        'TitleCB
        '
        Me.TitleCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleCB.EditValue = "Title"
        Me.TitleCB.Location = New System.Drawing.Point(216, 185)
        Me.TitleCB.Name = "TitleCB"
        Me.TitleCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TitleCB.Properties.Sorted = True
        Me.TitleCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.TitleCB.Size = New System.Drawing.Size(257, 20)
        Me.TitleCB.TabIndex = 34
        '
        'ReasonCB
        '
        Me.ReasonCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReasonCB.Location = New System.Drawing.Point(216, 298)
        Me.ReasonCB.Name = "ReasonCB"
        Me.ReasonCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ReasonCB.Properties.Sorted = True
        Me.ReasonCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ReasonCB.Size = New System.Drawing.Size(257, 20)
        Me.ReasonCB.TabIndex = 35
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.Location = New System.Drawing.Point(382, 408)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(90, 23)
        Me.ApplyButton.TabIndex = 36
        Me.ApplyButton.Text = "Apply"
        '
        'ActivateAsPayByUseCheckEdit
        '
        Me.ActivateAsPayByUseCheckEdit.Location = New System.Drawing.Point(13, 363)
        Me.ActivateAsPayByUseCheckEdit.Name = "ActivateAsPayByUseCheckEdit"
        Me.ActivateAsPayByUseCheckEdit.Properties.Caption = "Activate pay-by-use"
        Me.ActivateAsPayByUseCheckEdit.Size = New System.Drawing.Size(398, 19)
        Me.ActivateAsPayByUseCheckEdit.TabIndex = 37
        '
        'ActivateAsPayByUseStandbyCheckEdit
        '
        Me.ActivateAsPayByUseStandbyCheckEdit.Location = New System.Drawing.Point(13, 388)
        Me.ActivateAsPayByUseStandbyCheckEdit.Name = "ActivateAsPayByUseStandbyCheckEdit"
        Me.ActivateAsPayByUseStandbyCheckEdit.Properties.Caption = "Activate pay-by-use as standby"
        Me.ActivateAsPayByUseStandbyCheckEdit.Size = New System.Drawing.Size(398, 19)
        Me.ActivateAsPayByUseStandbyCheckEdit.TabIndex = 38
        '
        'ActivationRequestControl
        '
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.ActivateAsPayByUseStandbyCheckEdit)
        Me.Controls.Add(Me.ActivateAsPayByUseCheckEdit)
        Me.Controls.Add(Me.ReasonCB)
        Me.Controls.Add(Me.TitleCB)
        Me.Controls.Add(Me.CountryTB)
        Me.Controls.Add(Me.CountryLBL)
        Me.Controls.Add(Me.NumberTB)
        Me.Controls.Add(Me.NumberLBL)
        Me.Controls.Add(Me.ReasonLBL)
        Me.Controls.Add(Me.TitleLBL)
        Me.Controls.Add(Me.ResellerLBL)
        Me.Controls.Add(Me.ResellerTB)
        Me.Controls.Add(Me.CompanyNameLBL)
        Me.Controls.Add(Me.WWWLBL)
        Me.Controls.Add(Me.CompanyNameTB)
        Me.Controls.Add(Me.WWWTB)
        Me.Controls.Add(Me.StreetTB)
        Me.Controls.Add(Me.PhoneLBL)
        Me.Controls.Add(Me.StreetLBL)
        Me.Controls.Add(Me.PhoneTB)
        Me.Controls.Add(Me.ZIPTB)
        Me.Controls.Add(Me.EMailLBL)
        Me.Controls.Add(Me.ZIPLBL)
        Me.Controls.Add(Me.EMailTB)
        Me.Controls.Add(Me.CityTB)
        Me.Controls.Add(Me.LastNameLBL)
        Me.Controls.Add(Me.CityLBL)
        Me.Controls.Add(Me.LastNameTB)
        Me.Controls.Add(Me.FirstNameTB)
        Me.Controls.Add(Me.FirstNameLBL)
        Me.Name = "ActivationRequestControl"
        Me.Size = New System.Drawing.Size(477, 434)
        CType(Me.ResellerTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WWWTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhoneTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LastNameTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirstNameTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CityTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZIPTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StreetTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanyNameTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CountryTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TitleCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReasonCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivateAsPayByUseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivateAsPayByUseStandbyCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SaveButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ApplyButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ZIPLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ZIPTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents StreetLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StreetTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CompanyNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CompanyNameTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CityLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CityTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ResellerLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ResellerTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WWWLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WWWTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PhoneLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PhoneTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EMailLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EMailTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LastNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LastNameTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FirstNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FirstNameTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TitleLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReasonLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NumberTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NumberLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CountryTB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CountryLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TitleCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ReasonCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ActivateAsPayByUseCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ActivateAsPayByUseStandbyCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
