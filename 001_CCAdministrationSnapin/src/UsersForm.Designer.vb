<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsersForm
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
        Me.components = New System.ComponentModel.Container()
        Me.TimeStatisticsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SkillsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SkillSetCreator = New myCCControls.SkillSetCreatorControl()
        Me.EffLanguageLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.LanguagesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.LanguageSetCreator = New myCCControls.LanguageSetCreatorControl()
        Me.EffSkillLBL = New DevExpress.XtraEditors.LabelControl()
        Me.StatusTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EffectiveLanguageSetCreator = New myCCControls.LanguageSetCreatorControl()
        Me.EffectiveSkillSetCreator = New myCCControls.SkillSetCreatorControl()
        Me.ForceSkillLanguageCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ActivatedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentTABs = New DevExpress.XtraTab.XtraTabControl()
        Me.ProfileTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Profile = New myCCControls.AgentProfileSettingsControl()
        Me.FilesTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.GreetingsGrid = New DevExpress.XtraGrid.GridControl()
        Me.GreetingsView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LanguageImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SkillImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ShowEffectivePermissionsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AnswerRequestsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SkillsTAB.SuspendLayout()
        Me.LanguagesTAB.SuspendLayout()
        Me.StatusTAB.SuspendLayout()
        CType(Me.ForceSkillLanguageCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActivatedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentTABs.SuspendLayout()
        Me.ProfileTAB.SuspendLayout()
        Me.FilesTabPage.SuspendLayout()
        CType(Me.GreetingsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GreetingsView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowEffectivePermissionsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnswerRequestsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimeStatisticsTAB
        '
        Me.TimeStatisticsTAB.Name = "TimeStatisticsTAB"
        Me.TimeStatisticsTAB.Size = New System.Drawing.Size(477, 250)
        Me.TimeStatisticsTAB.Text = "NTabPage"
        '
        'SkillsTAB
        '
        Me.SkillsTAB.Controls.Add(Me.SkillSetCreator)
        Me.SkillsTAB.Name = "SkillsTAB"
        Me.SkillsTAB.Size = New System.Drawing.Size(707, 367)
        Me.SkillsTAB.Text = "Skills"
        '
        'SkillSetCreator
        '
        Me.SkillSetCreator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkillSetCreator.Location = New System.Drawing.Point(0, 0)
        Me.SkillSetCreator.Name = "SkillSetCreator"
        Me.SkillSetCreator.Size = New System.Drawing.Size(707, 367)
        Me.SkillSetCreator.SkillQualificationPermissions = Nothing
        Me.SkillSetCreator.TabIndex = 0
        '
        'EffLanguageLBL
        '
        Me.EffLanguageLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffLanguageLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffLanguageLBL.Location = New System.Drawing.Point(366, 41)
        Me.EffLanguageLBL.Name = "EffLanguageLBL"
        Me.EffLanguageLBL.Size = New System.Drawing.Size(98, 13)
        Me.EffLanguageLBL.TabIndex = 15
        Me.EffLanguageLBL.Text = "effective Languages"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNCancel.Location = New System.Drawing.Point(520, 413)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 23
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNSave.Location = New System.Drawing.Point(616, 413)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 22
        Me.BTNSave.Text = "Save"
        '
        'LanguagesTAB
        '
        Me.LanguagesTAB.Controls.Add(Me.LanguageSetCreator)
        Me.LanguagesTAB.Name = "LanguagesTAB"
        Me.LanguagesTAB.Size = New System.Drawing.Size(707, 367)
        Me.LanguagesTAB.Text = "Languages"
        '
        'LanguageSetCreator
        '
        Me.LanguageSetCreator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LanguageSetCreator.Location = New System.Drawing.Point(0, 0)
        Me.LanguageSetCreator.Name = "LanguageSetCreator"
        Me.LanguageSetCreator.Size = New System.Drawing.Size(707, 367)
        Me.LanguageSetCreator.TabIndex = 0
        '
        'EffSkillLBL
        '
        Me.EffSkillLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffSkillLBL.Location = New System.Drawing.Point(2, 40)
        Me.EffSkillLBL.Name = "EffSkillLBL"
        Me.EffSkillLBL.Size = New System.Drawing.Size(68, 13)
        Me.EffSkillLBL.TabIndex = 14
        Me.EffSkillLBL.Text = "effective Skills"
        '
        'StatusTAB
        '
        Me.StatusTAB.Controls.Add(Me.EffectiveLanguageSetCreator)
        Me.StatusTAB.Controls.Add(Me.EffectiveSkillSetCreator)
        Me.StatusTAB.Controls.Add(Me.ForceSkillLanguageCB)
        Me.StatusTAB.Controls.Add(Me.EffLanguageLBL)
        Me.StatusTAB.Controls.Add(Me.EffSkillLBL)
        Me.StatusTAB.Controls.Add(Me.ActivatedCB)
        Me.StatusTAB.Name = "StatusTAB"
        Me.StatusTAB.Size = New System.Drawing.Size(707, 367)
        Me.StatusTAB.Text = "Status"
        '
        'EffectiveLanguageSetCreator
        '
        Me.EffectiveLanguageSetCreator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffectiveLanguageSetCreator.Location = New System.Drawing.Point(366, 60)
        Me.EffectiveLanguageSetCreator.Name = "EffectiveLanguageSetCreator"
        Me.EffectiveLanguageSetCreator.Size = New System.Drawing.Size(331, 271)
        Me.EffectiveLanguageSetCreator.TabIndex = 18
        '
        'EffectiveSkillSetCreator
        '
        Me.EffectiveSkillSetCreator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffectiveSkillSetCreator.Location = New System.Drawing.Point(2, 59)
        Me.EffectiveSkillSetCreator.Name = "EffectiveSkillSetCreator"
        Me.EffectiveSkillSetCreator.Size = New System.Drawing.Size(362, 270)
        Me.EffectiveSkillSetCreator.SkillQualificationPermissions = Nothing
        Me.EffectiveSkillSetCreator.TabIndex = 17
        '
        'ForceSkillLanguageCB
        '
        Me.ForceSkillLanguageCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ForceSkillLanguageCB.Location = New System.Drawing.Point(0, 21)
        Me.ForceSkillLanguageCB.Name = "ForceSkillLanguageCB"
        Me.ForceSkillLanguageCB.Properties.Caption = "Force Skill/Language Config"
        Me.ForceSkillLanguageCB.Size = New System.Drawing.Size(463, 20)
        Me.ForceSkillLanguageCB.TabIndex = 16
        '
        'ActivatedCB
        '
        Me.ActivatedCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ActivatedCB.Location = New System.Drawing.Point(0, 1)
        Me.ActivatedCB.Name = "ActivatedCB"
        Me.ActivatedCB.Properties.Caption = "Activated"
        Me.ActivatedCB.Size = New System.Drawing.Size(463, 20)
        Me.ActivatedCB.TabIndex = 7
        '
        'AgentTABs
        '
        Me.AgentTABs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentTABs.Location = New System.Drawing.Point(2, 2)
        Me.AgentTABs.Name = "AgentTABs"
        Me.AgentTABs.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.AgentTABs.SelectedTabPage = Me.StatusTAB
        Me.AgentTABs.Size = New System.Drawing.Size(709, 392)
        Me.AgentTABs.TabIndex = 21
        Me.AgentTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.StatusTAB, Me.SkillsTAB, Me.LanguagesTAB, Me.ProfileTAB, Me.FilesTabPage})
        '
        'ProfileTAB
        '
        Me.ProfileTAB.Controls.Add(Me.Profile)
        Me.ProfileTAB.Name = "ProfileTAB"
        Me.ProfileTAB.Size = New System.Drawing.Size(707, 367)
        Me.ProfileTAB.Text = "Profile"
        '
        'Profile
        '
        Me.Profile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Profile.Location = New System.Drawing.Point(0, 0)
        Me.Profile.Margin = New System.Windows.Forms.Padding(2)
        Me.Profile.Name = "Profile"
        Me.Profile.Size = New System.Drawing.Size(707, 367)
        Me.Profile.TabIndex = 0
        '
        'FilesTabPage
        '
        Me.FilesTabPage.Controls.Add(Me.GreetingsGrid)
        Me.FilesTabPage.Name = "FilesTabPage"
        Me.FilesTabPage.Size = New System.Drawing.Size(707, 367)
        Me.FilesTabPage.Text = "Files"
        '
        'GreetingsGrid
        '
        Me.GreetingsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GreetingsGrid.Location = New System.Drawing.Point(0, 0)
        Me.GreetingsGrid.MainView = Me.GreetingsView
        Me.GreetingsGrid.Name = "GreetingsGrid"
        Me.GreetingsGrid.Size = New System.Drawing.Size(707, 367)
        Me.GreetingsGrid.TabIndex = 4
        Me.GreetingsGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GreetingsView})
        '
        'GreetingsView
        '
        Me.GreetingsView.GridControl = Me.GreetingsGrid
        Me.GreetingsView.Name = "GreetingsView"
        Me.GreetingsView.OptionsView.ShowGroupPanel = False
        '
        'LanguageImageList
        '
        Me.LanguageImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.LanguageImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.LanguageImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'SkillImageList
        '
        Me.SkillImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.SkillImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.SkillImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ShowEffectivePermissionsCB
        '
        Me.ShowEffectivePermissionsCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowEffectivePermissionsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ShowEffectivePermissionsCB.Location = New System.Drawing.Point(2, 396)
        Me.ShowEffectivePermissionsCB.Name = "ShowEffectivePermissionsCB"
        Me.ShowEffectivePermissionsCB.Properties.Caption = "Show Effective Permissions"
        Me.ShowEffectivePermissionsCB.Size = New System.Drawing.Size(306, 20)
        Me.ShowEffectivePermissionsCB.TabIndex = 24
        '
        'AnswerRequestsCB
        '
        Me.AnswerRequestsCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AnswerRequestsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AnswerRequestsCB.Location = New System.Drawing.Point(328, 396)
        Me.AnswerRequestsCB.Name = "AnswerRequestsCB"
        Me.AnswerRequestsCB.Properties.Caption = "AnswerRequests"
        Me.AnswerRequestsCB.Size = New System.Drawing.Size(286, 20)
        Me.AnswerRequestsCB.TabIndex = 26
        '
        'UsersForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(714, 448)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.AnswerRequestsCB)
        Me.Controls.Add(Me.ShowEffectivePermissionsCB)
        Me.Controls.Add(Me.AgentTABs)
        Me.IconOptions.ShowIcon = False
        Me.Name = "UsersForm"
        Me.Text = "AgentForm"
        Me.SkillsTAB.ResumeLayout(False)
        Me.LanguagesTAB.ResumeLayout(False)
        Me.StatusTAB.ResumeLayout(False)
        Me.StatusTAB.PerformLayout()
        CType(Me.ForceSkillLanguageCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActivatedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentTABs.ResumeLayout(False)
        Me.ProfileTAB.ResumeLayout(False)
        Me.FilesTabPage.ResumeLayout(False)
        CType(Me.GreetingsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GreetingsView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowEffectivePermissionsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnswerRequestsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimeStatisticsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SkillsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EffLanguageLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LanguagesTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EffSkillLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StatusTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ActivatedCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AgentTABs As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents LanguageImageList As System.Windows.Forms.ImageList
    Friend WithEvents SkillImageList As System.Windows.Forms.ImageList
    Friend WithEvents ForceSkillLanguageCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ProfileTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ShowEffectivePermissionsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SkillSetCreator As myCCControls.SkillSetCreatorControl
    Friend WithEvents LanguageSetCreator As myCCControls.LanguageSetCreatorControl
    Friend WithEvents EffectiveSkillSetCreator As myCCControls.SkillSetCreatorControl
    Friend WithEvents EffectiveLanguageSetCreator As myCCControls.LanguageSetCreatorControl
    Friend WithEvents Profile As myCCControls.AgentProfileSettingsControl
    Friend WithEvents AnswerRequestsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents FilesTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GreetingsGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GreetingsView As DevExpress.XtraGrid.Views.Grid.GridView

End Class
