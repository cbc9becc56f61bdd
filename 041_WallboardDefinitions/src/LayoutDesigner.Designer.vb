<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayoutDesigner
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WallboardComponentsPanel = New System.Windows.Forms.Panel()
        Me.WallboardChartControl2 = New WallboardDefinitions.WallboardChartControl()
        Me.WallboardIgnisGaugeControl1 = New WallboardDefinitions.WallboardIgnisGaugeControl()
        Me.WallboardHazeGaugeControl1 = New WallboardDefinitions.WallboardHazeGaugeControl()
        Me.WallboardArrowIndicatorControl1 = New WallboardDefinitions.WallboardArrowIndicatorControl()
        Me.WallboardCurrencyIndicatorControl1 = New WallboardDefinitions.WallboardCurrencyIndicatorControl()
        Me.WallboardFlagIndicatorControl1 = New WallboardDefinitions.WallboardFlagIndicatorControl()
        Me.WallboardElectricLightControl1 = New WallboardDefinitions.WallboardElectricLightIndicatorControl()
        Me.WallboardTrafficlightIndicatorControl1 = New WallboardDefinitions.WallboardTrafficlightIndicatorControl()
        Me.WallboardSmilieIndicatorControl1 = New WallboardDefinitions.WallboardSmilieIndicatorControl()
        Me.WallboardImageControl1 = New WallboardDefinitions.WallboardImageControl()
        Me.WallboardBrowserControl1 = New WallboardDefinitions.WallboardBrowserControl()
        Me.WallboardDigitalControl1 = New WallboardDefinitions.WallboardDigitalControl()
        Me.BackgroundLBL = New DevExpress.XtraEditors.LabelControl()
        Me.WallboardLinearGaugeControl3 = New WallboardDefinitions.WallboardLinearGaugeControl()
        Me.BackgroundColorEB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.WallboardLinearVerticalGaugeControl2 = New WallboardDefinitions.WallboardLinearVerticalGaugeControl()
        Me.WallboardThreeQuarterCircularGaugeControl2 = New WallboardDefinitions.WallboardThreeQuarterCircularGaugeControl()
        Me.WallboardHalfCircularGaugeControl2 = New WallboardDefinitions.WallboardHalfCircularGaugeControl()
        Me.WallboardGaugeControl2 = New WallboardDefinitions.WallboardQuarterGaugeControl()
        Me.WallboardFullCircularGaugeControl2 = New WallboardDefinitions.WallboardFullCircularGaugeControl()
        Me.WallboardTableControl2 = New WallboardDefinitions.WallboardTableControl()
        Me.WallboardLabel = New WallboardDefinitions.WallboardLabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.SerializableLayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.CultureCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CultureLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.nameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.VariableDescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.DesignerTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.WallboardLayoutPanel = New WallboardDefinitions.DragDropLayoutControl()
        Me.GeneralFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.GeneralFilterForm = New GeneralForms.WallboardDesignerGeneralFilter()
        Me.SpecialFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SpecialFilterForm = New GeneralForms.WallboardDesignerSpecialFilter()
        Me.WallboardComponentsPanel.SuspendLayout()
        CType(Me.BackgroundColorEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SerializableLayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.GeneralTAB.SuspendLayout()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VariableDescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DesignerTAB.SuspendLayout()
        Me.GeneralFilterTAB.SuspendLayout()
        Me.SpecialFilterTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'WallboardComponentsPanel
        '
        Me.WallboardComponentsPanel.AllowDrop = True
        Me.WallboardComponentsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.WallboardComponentsPanel.AutoScroll = True
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardChartControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardIgnisGaugeControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardHazeGaugeControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardArrowIndicatorControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardCurrencyIndicatorControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardFlagIndicatorControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardElectricLightControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardTrafficlightIndicatorControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardSmilieIndicatorControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardImageControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardBrowserControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardDigitalControl1)
        Me.WallboardComponentsPanel.Controls.Add(Me.BackgroundLBL)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardLinearGaugeControl3)
        Me.WallboardComponentsPanel.Controls.Add(Me.BackgroundColorEB)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardLinearVerticalGaugeControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardThreeQuarterCircularGaugeControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardHalfCircularGaugeControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardGaugeControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardFullCircularGaugeControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardTableControl2)
        Me.WallboardComponentsPanel.Controls.Add(Me.WallboardLabel)
        Me.WallboardComponentsPanel.Location = New System.Drawing.Point(0, 1)
        Me.WallboardComponentsPanel.Name = "WallboardComponentsPanel"
        Me.WallboardComponentsPanel.Size = New System.Drawing.Size(157, 555)
        Me.WallboardComponentsPanel.TabIndex = 0
        '
        'WallboardChartControl2
        '
        Me.WallboardChartControl2.CanResize = False
        Me.WallboardChartControl2.Location = New System.Drawing.Point(4, 353)
        Me.WallboardChartControl2.Name = "WallboardChartControl2"
        Me.WallboardChartControl2.Size = New System.Drawing.Size(133, 83)
        Me.WallboardChartControl2.TabIndex = 38
        '
        'WallboardIgnisGaugeControl1
        '
        Me.WallboardIgnisGaugeControl1.CanResize = False
        Me.WallboardIgnisGaugeControl1.Location = New System.Drawing.Point(72, 132)
        Me.WallboardIgnisGaugeControl1.Name = "WallboardIgnisGaugeControl1"
        Me.WallboardIgnisGaugeControl1.Size = New System.Drawing.Size(62, 49)
        Me.WallboardIgnisGaugeControl1.TabIndex = 37
        '
        'WallboardHazeGaugeControl1
        '
        Me.WallboardHazeGaugeControl1.CanResize = False
        Me.WallboardHazeGaugeControl1.Location = New System.Drawing.Point(10, 132)
        Me.WallboardHazeGaugeControl1.Name = "WallboardHazeGaugeControl1"
        Me.WallboardHazeGaugeControl1.Size = New System.Drawing.Size(62, 49)
        Me.WallboardHazeGaugeControl1.TabIndex = 36
        '
        'WallboardArrowIndicatorControl1
        '
        Me.WallboardArrowIndicatorControl1.CanResize = False
        Me.WallboardArrowIndicatorControl1.Location = New System.Drawing.Point(43, 251)
        Me.WallboardArrowIndicatorControl1.Name = "WallboardArrowIndicatorControl1"
        Me.WallboardArrowIndicatorControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardArrowIndicatorControl1.TabIndex = 35
        '
        'WallboardCurrencyIndicatorControl1
        '
        Me.WallboardCurrencyIndicatorControl1.CanResize = False
        Me.WallboardCurrencyIndicatorControl1.Location = New System.Drawing.Point(4, 251)
        Me.WallboardCurrencyIndicatorControl1.Name = "WallboardCurrencyIndicatorControl1"
        Me.WallboardCurrencyIndicatorControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardCurrencyIndicatorControl1.TabIndex = 34
        '
        'WallboardFlagIndicatorControl1
        '
        Me.WallboardFlagIndicatorControl1.CanResize = False
        Me.WallboardFlagIndicatorControl1.Location = New System.Drawing.Point(97, 200)
        Me.WallboardFlagIndicatorControl1.Name = "WallboardFlagIndicatorControl1"
        Me.WallboardFlagIndicatorControl1.Size = New System.Drawing.Size(39, 45)
        Me.WallboardFlagIndicatorControl1.TabIndex = 33
        '
        'WallboardElectricLightControl1
        '
        Me.WallboardElectricLightControl1.CanResize = False
        Me.WallboardElectricLightControl1.Location = New System.Drawing.Point(43, 200)
        Me.WallboardElectricLightControl1.Name = "WallboardElectricLightControl1"
        Me.WallboardElectricLightControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardElectricLightControl1.TabIndex = 32
        '
        'WallboardTrafficlightIndicatorControl1
        '
        Me.WallboardTrafficlightIndicatorControl1.CanResize = False
        Me.WallboardTrafficlightIndicatorControl1.Location = New System.Drawing.Point(4, 200)
        Me.WallboardTrafficlightIndicatorControl1.Name = "WallboardTrafficlightIndicatorControl1"
        Me.WallboardTrafficlightIndicatorControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardTrafficlightIndicatorControl1.TabIndex = 31
        '
        'WallboardSmilieIndicatorControl1
        '
        Me.WallboardSmilieIndicatorControl1.CanResize = False
        Me.WallboardSmilieIndicatorControl1.Location = New System.Drawing.Point(91, 251)
        Me.WallboardSmilieIndicatorControl1.Name = "WallboardSmilieIndicatorControl1"
        Me.WallboardSmilieIndicatorControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardSmilieIndicatorControl1.TabIndex = 30
        '
        'WallboardImageControl1
        '
        Me.WallboardImageControl1.BackgroundImage = My.Resources.Resources.Image
        Me.WallboardImageControl1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.WallboardImageControl1.CanResize = False
        Me.WallboardImageControl1.Location = New System.Drawing.Point(50, 302)
        Me.WallboardImageControl1.Name = "WallboardImageControl1"
        Me.WallboardImageControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardImageControl1.TabIndex = 29
        '
        'WallboardBrowserControl1
        '
        Me.WallboardBrowserControl1.BackgroundImage = My.Resources.Resources.Browser
        Me.WallboardBrowserControl1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.WallboardBrowserControl1.CanResize = False
        Me.WallboardBrowserControl1.Location = New System.Drawing.Point(4, 302)
        Me.WallboardBrowserControl1.Name = "WallboardBrowserControl1"
        Me.WallboardBrowserControl1.Size = New System.Drawing.Size(45, 45)
        Me.WallboardBrowserControl1.TabIndex = 28
        '
        'WallboardDigitalControl1
        '
        Me.WallboardDigitalControl1.CanResize = False
        Me.WallboardDigitalControl1.Location = New System.Drawing.Point(77, 3)
        Me.WallboardDigitalControl1.Name = "WallboardDigitalControl1"
        Me.WallboardDigitalControl1.Size = New System.Drawing.Size(59, 37)
        Me.WallboardDigitalControl1.TabIndex = 27
        '
        'BackgroundLBL
        '
        Me.BackgroundLBL.Location = New System.Drawing.Point(4, 514)
        Me.BackgroundLBL.Name = "BackgroundLBL"
        Me.BackgroundLBL.Size = New System.Drawing.Size(84, 13)
        Me.BackgroundLBL.TabIndex = 26
        Me.BackgroundLBL.Text = "Background Color"
        '
        'WallboardLinearGaugeControl3
        '
        Me.WallboardLinearGaugeControl3.CanResize = False
        Me.WallboardLinearGaugeControl3.Location = New System.Drawing.Point(50, 80)
        Me.WallboardLinearGaugeControl3.Name = "WallboardLinearGaugeControl3"
        Me.WallboardLinearGaugeControl3.Size = New System.Drawing.Size(64, 45)
        Me.WallboardLinearGaugeControl3.TabIndex = 9
        '
        'BackgroundColorEB
        '
        Me.BackgroundColorEB.Location = New System.Drawing.Point(4, 533)
        Me.BackgroundColorEB.Name = "BackgroundColorEB"
        Me.BackgroundColorEB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BackgroundColorEB.Size = New System.Drawing.Size(133, 20)
        Me.BackgroundColorEB.TabIndex = 25
        '
        'WallboardLinearVerticalGaugeControl2
        '
        Me.WallboardLinearVerticalGaugeControl2.CanResize = False
        Me.WallboardLinearVerticalGaugeControl2.Location = New System.Drawing.Point(105, 80)
        Me.WallboardLinearVerticalGaugeControl2.Name = "WallboardLinearVerticalGaugeControl2"
        Me.WallboardLinearVerticalGaugeControl2.Size = New System.Drawing.Size(31, 45)
        Me.WallboardLinearVerticalGaugeControl2.TabIndex = 8
        '
        'WallboardThreeQuarterCircularGaugeControl2
        '
        Me.WallboardThreeQuarterCircularGaugeControl2.CanResize = False
        Me.WallboardThreeQuarterCircularGaugeControl2.Location = New System.Drawing.Point(91, 36)
        Me.WallboardThreeQuarterCircularGaugeControl2.Name = "WallboardThreeQuarterCircularGaugeControl2"
        Me.WallboardThreeQuarterCircularGaugeControl2.Size = New System.Drawing.Size(45, 48)
        Me.WallboardThreeQuarterCircularGaugeControl2.TabIndex = 7
        '
        'WallboardHalfCircularGaugeControl2
        '
        Me.WallboardHalfCircularGaugeControl2.CanResize = False
        Me.WallboardHalfCircularGaugeControl2.Location = New System.Drawing.Point(4, 80)
        Me.WallboardHalfCircularGaugeControl2.Name = "WallboardHalfCircularGaugeControl2"
        Me.WallboardHalfCircularGaugeControl2.Size = New System.Drawing.Size(45, 45)
        Me.WallboardHalfCircularGaugeControl2.TabIndex = 6
        '
        'WallboardGaugeControl2
        '
        Me.WallboardGaugeControl2.CanResize = False
        Me.WallboardGaugeControl2.Location = New System.Drawing.Point(50, 36)
        Me.WallboardGaugeControl2.Name = "WallboardGaugeControl2"
        Me.WallboardGaugeControl2.Size = New System.Drawing.Size(45, 48)
        Me.WallboardGaugeControl2.TabIndex = 5
        '
        'WallboardFullCircularGaugeControl2
        '
        Me.WallboardFullCircularGaugeControl2.CanResize = False
        Me.WallboardFullCircularGaugeControl2.Location = New System.Drawing.Point(4, 36)
        Me.WallboardFullCircularGaugeControl2.Name = "WallboardFullCircularGaugeControl2"
        Me.WallboardFullCircularGaugeControl2.Size = New System.Drawing.Size(45, 48)
        Me.WallboardFullCircularGaugeControl2.TabIndex = 4
        '
        'WallboardTableControl2
        '
        Me.WallboardTableControl2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WallboardTableControl2.CanResize = False
        Me.WallboardTableControl2.Location = New System.Drawing.Point(4, 442)
        Me.WallboardTableControl2.Margin = New System.Windows.Forms.Padding(6)
        Me.WallboardTableControl2.Name = "WallboardTableControl2"
        Me.WallboardTableControl2.Size = New System.Drawing.Size(133, 66)
        Me.WallboardTableControl2.TabIndex = 3
        '
        'WallboardLabel
        '
        Me.WallboardLabel.CanResize = False
        Me.WallboardLabel.Location = New System.Drawing.Point(4, 3)
        Me.WallboardLabel.Name = "WallboardLabel"
        Me.WallboardLabel.Size = New System.Drawing.Size(68, 37)
        Me.WallboardLabel.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(838, 582)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 6
        Me.BTNCancel.Text = "SimpleButton1"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(920, 582)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(75, 23)
        Me.BTNSave.TabIndex = 5
        Me.BTNSave.Text = "SimpleButton1"
        '
        'SerializableLayoutControl1
        '
        Me.SerializableLayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.SerializableLayoutControl1.Name = "SerializableLayoutControl1"
        Me.SerializableLayoutControl1.Root = Me.Root
        Me.SerializableLayoutControl1.Size = New System.Drawing.Size(180, 120)
        Me.SerializableLayoutControl1.TabIndex = 0
        '
        'Root
        '
        Me.Root.CustomizationFormText = "Root"
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(180, 120)
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Location = New System.Drawing.Point(2, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedTabPage = Me.GeneralTAB
        Me.TabControl.Size = New System.Drawing.Size(1018, 581)
        Me.TabControl.TabIndex = 7
        Me.TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.GeneralTAB, Me.DesignerTAB, Me.GeneralFilterTAB, Me.SpecialFilterTAB})
        '
        'GeneralTAB
        '
        Me.GeneralTAB.AutoScroll = True
        Me.GeneralTAB.Controls.Add(Me.CultureCB)
        Me.GeneralTAB.Controls.Add(Me.CultureLBL)
        Me.GeneralTAB.Controls.Add(Me.DescriptionLBL)
        Me.GeneralTAB.Controls.Add(Me.NameValue)
        Me.GeneralTAB.Controls.Add(Me.nameLBL)
        Me.GeneralTAB.Controls.Add(Me.VariableDescriptionValue)
        Me.GeneralTAB.Name = "GeneralTAB"
        Me.GeneralTAB.Size = New System.Drawing.Size(1016, 556)
        Me.GeneralTAB.Text = "General"
        '
        'CultureCB
        '
        Me.CultureCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureCB.Location = New System.Drawing.Point(93, 165)
        Me.CultureCB.Name = "CultureCB"
        Me.CultureCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CultureCB.Size = New System.Drawing.Size(914, 20)
        Me.CultureCB.TabIndex = 24
        '
        'CultureLBL
        '
        Me.CultureLBL.Location = New System.Drawing.Point(11, 168)
        Me.CultureLBL.Name = "CultureLBL"
        Me.CultureLBL.Size = New System.Drawing.Size(35, 13)
        Me.CultureLBL.TabIndex = 23
        Me.CultureLBL.Text = "Culture"
        '
        'DescriptionLBL
        '
        Me.DescriptionLBL.Location = New System.Drawing.Point(11, 27)
        Me.DescriptionLBL.Name = "DescriptionLBL"
        Me.DescriptionLBL.Size = New System.Drawing.Size(53, 13)
        Me.DescriptionLBL.TabIndex = 22
        Me.DescriptionLBL.Text = "Description"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.EditValue = "Name"
        Me.NameValue.Location = New System.Drawing.Point(93, 3)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(914, 20)
        Me.NameValue.TabIndex = 17
        '
        'nameLBL
        '
        Me.nameLBL.Location = New System.Drawing.Point(11, 3)
        Me.nameLBL.Name = "nameLBL"
        Me.nameLBL.Size = New System.Drawing.Size(27, 13)
        Me.nameLBL.TabIndex = 18
        Me.nameLBL.Text = "Name"
        '
        'VariableDescriptionValue
        '
        Me.VariableDescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VariableDescriptionValue.Location = New System.Drawing.Point(93, 27)
        Me.VariableDescriptionValue.Name = "VariableDescriptionValue"
        Me.VariableDescriptionValue.Size = New System.Drawing.Size(914, 118)
        Me.VariableDescriptionValue.TabIndex = 21
        '
        'DesignerTAB
        '
        Me.DesignerTAB.Controls.Add(Me.WallboardLayoutPanel)
        Me.DesignerTAB.Controls.Add(Me.WallboardComponentsPanel)
        Me.DesignerTAB.Name = "DesignerTAB"
        Me.DesignerTAB.Size = New System.Drawing.Size(1016, 556)
        Me.DesignerTAB.Text = "Designer"
        '
        'WallboardLayoutPanel
        '
        Me.WallboardLayoutPanel.AllowDrop = True
        Me.WallboardLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WallboardLayoutPanel.Culture = New System.Globalization.CultureInfo("de-DE")
        Me.WallboardLayoutPanel.Location = New System.Drawing.Point(158, 1)
        Me.WallboardLayoutPanel.Margin = New System.Windows.Forms.Padding(6)
        Me.WallboardLayoutPanel.Name = "WallboardLayoutPanel"
        Me.WallboardLayoutPanel.Size = New System.Drawing.Size(859, 555)
        Me.WallboardLayoutPanel.TabIndex = 1
        '
        'GeneralFilterTAB
        '
        Me.GeneralFilterTAB.Controls.Add(Me.GeneralFilterForm)
        Me.GeneralFilterTAB.Name = "GeneralFilterTAB"
        Me.GeneralFilterTAB.Size = New System.Drawing.Size(1016, 556)
        Me.GeneralFilterTAB.Text = "General Filter"
        '
        'GeneralFilterForm
        '
        Me.GeneralFilterForm.AutoScroll = True
        Me.GeneralFilterForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GeneralFilterForm.IsNew = False
        Me.GeneralFilterForm.Location = New System.Drawing.Point(0, 0)
        Me.GeneralFilterForm.Margin = New System.Windows.Forms.Padding(6)
        Me.GeneralFilterForm.MinimumSize = New System.Drawing.Size(450, 460)
        Me.GeneralFilterForm.Name = "GeneralFilterForm"
        Me.GeneralFilterForm.Size = New System.Drawing.Size(1016, 556)
        Me.GeneralFilterForm.TabIndex = 0
        '
        'SpecialFilterTAB
        '
        Me.SpecialFilterTAB.Controls.Add(Me.SpecialFilterForm)
        Me.SpecialFilterTAB.Name = "SpecialFilterTAB"
        Me.SpecialFilterTAB.Size = New System.Drawing.Size(1016, 556)
        Me.SpecialFilterTAB.Text = "Special Filter"
        '
        'SpecialFilterForm
        '
        Me.SpecialFilterForm.AutoScroll = True
        Me.SpecialFilterForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpecialFilterForm.IsNew = False
        Me.SpecialFilterForm.Location = New System.Drawing.Point(0, 0)
        Me.SpecialFilterForm.Margin = New System.Windows.Forms.Padding(6)
        Me.SpecialFilterForm.Name = "SpecialFilterForm"
        Me.SpecialFilterForm.Size = New System.Drawing.Size(1016, 556)
        Me.SpecialFilterForm.TabIndex = 0
        '
        'LayoutDesigner
        '
        Me.AcceptButton = Me.BTNSave
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(1022, 608)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "LayoutDesigner"
        Me.Text = "ControlDesigner"
        Me.WallboardComponentsPanel.ResumeLayout(False)
        Me.WallboardComponentsPanel.PerformLayout()
        CType(Me.BackgroundColorEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SerializableLayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.GeneralTAB.ResumeLayout(False)
        Me.GeneralTAB.PerformLayout()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VariableDescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DesignerTAB.ResumeLayout(False)
        Me.GeneralFilterTAB.ResumeLayout(False)
        Me.SpecialFilterTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WallboardLabelControl1 As WallboardLabelControl
    Friend WithEvents WallboardComponentsPanel As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SerializableLayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents WallboardTableControl1 As WallboardTableControl
    Friend WithEvents WallboardGaugeControl1 As WallboardQuarterGaugeControl
    Friend WithEvents WallboardChartControl1 As WallboardChartControl
    Friend WithEvents WallboardLinearGaugeControl1 As WallboardDigitalGaugeControl
    Friend WithEvents WallboardLinearGaugeControl2 As WallboardLinearGaugeControl
    Friend WithEvents WallboardFullCircularGaugeControl1 As WallboardFullCircularGaugeControl
    Friend WithEvents WallboardThreeQuarterCircularGaugeControl1 As WallboardThreeQuarterCircularGaugeControl
    Friend WithEvents WallboardHalfCircularGaugeControl1 As WallboardHalfCircularGaugeControl
    Friend WithEvents TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents DesignerTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WallboardLinearVerticalGaugeControl1 As WallboardLinearVerticalGaugeControl
    Friend WithEvents GeneralFilterTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GeneralTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SpecialFilterTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents DescriptionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents nameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WallboardLabel As WallboardLabelControl
    Friend WithEvents WallboardLinearGaugeControl3 As WallboardLinearGaugeControl
    Friend WithEvents WallboardLinearVerticalGaugeControl2 As WallboardLinearVerticalGaugeControl
    Friend WithEvents WallboardThreeQuarterCircularGaugeControl2 As WallboardThreeQuarterCircularGaugeControl
    Friend WithEvents WallboardHalfCircularGaugeControl2 As WallboardHalfCircularGaugeControl
    Friend WithEvents WallboardGaugeControl2 As WallboardQuarterGaugeControl
    Friend WithEvents WallboardFullCircularGaugeControl2 As WallboardFullCircularGaugeControl
    Friend WithEvents WallboardTableControl2 As WallboardTableControl
    Friend WithEvents WallboardLayoutPanel As DragDropLayoutControl
    Friend WithEvents BackgroundLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BackgroundColorEB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents VariableDescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents CultureCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CultureLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WallboardDigitalControl1 As WallboardDigitalControl
    Friend WithEvents WallboardBrowserControl1 As WallboardBrowserControl
    Friend WithEvents WallboardImageControl1 As WallboardImageControl
    Friend WithEvents WallboardTrafficlightIndicatorControl1 As WallboardTrafficlightIndicatorControl
    Friend WithEvents WallboardSmilieIndicatorControl1 As WallboardSmilieIndicatorControl
    Friend WithEvents WallboardElectricLightControl1 As WallboardElectricLightIndicatorControl
    Friend WithEvents WallboardFlagIndicatorControl1 As WallboardFlagIndicatorControl
    Friend WithEvents WallboardCurrencyIndicatorControl1 As WallboardCurrencyIndicatorControl
    Friend WithEvents WallboardArrowIndicatorControl1 As WallboardArrowIndicatorControl
    Friend WithEvents WallboardIgnisGaugeControl1 As WallboardIgnisGaugeControl
    Friend WithEvents WallboardHazeGaugeControl1 As WallboardHazeGaugeControl
    Friend WithEvents WallboardChartControl2 As WallboardChartControl
    Friend WithEvents GeneralFilterForm As GeneralForms.WallboardDesignerGeneralFilter
    Friend WithEvents SpecialFilterForm As GeneralForms.WallboardDesignerSpecialFilter
End Class
