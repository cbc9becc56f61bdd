<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HolidaySettingsControl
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
        Me.AudioTemplatesGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TextTemplatesGrid = New DevExpress.XtraGrid.GridControl()
        Me.TextTemplateView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.AudioTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.TextTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.NameTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.NameGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.AudioTemplatesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextTemplatesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextTemplateView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.AudioTabPage.SuspendLayout()
        Me.TextTabPage.SuspendLayout()
        Me.NameTabPage.SuspendLayout()
        CType(Me.NameGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AudioTemplatesGrid
        '
        Me.AudioTemplatesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AudioTemplatesGrid.Location = New System.Drawing.Point(0, 0)
        Me.AudioTemplatesGrid.MainView = Me.GridView1
        Me.AudioTemplatesGrid.Name = "AudioTemplatesGrid"
        Me.AudioTemplatesGrid.Size = New System.Drawing.Size(583, 354)
        Me.AudioTemplatesGrid.TabIndex = 1
        Me.AudioTemplatesGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.AudioTemplatesGrid
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'TextTemplatesGrid
        '
        Me.TextTemplatesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextTemplatesGrid.Location = New System.Drawing.Point(0, 0)
        Me.TextTemplatesGrid.MainView = Me.TextTemplateView
        Me.TextTemplatesGrid.Name = "TextTemplatesGrid"
        Me.TextTemplatesGrid.Size = New System.Drawing.Size(583, 354)
        Me.TextTemplatesGrid.TabIndex = 2
        Me.TextTemplatesGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.TextTemplateView})
        '
        'TextTemplateView
        '
        Me.TextTemplateView.GridControl = Me.TextTemplatesGrid
        Me.TextTemplateView.Name = "TextTemplateView"
        Me.TextTemplateView.OptionsView.ShowGroupPanel = False
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.NameTabPage
        Me.XtraTabControl1.Size = New System.Drawing.Size(589, 382)
        Me.XtraTabControl1.TabIndex = 4
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.NameTabPage, Me.AudioTabPage, Me.TextTabPage})
        '
        'AudioTabPage
        '
        Me.AudioTabPage.Controls.Add(Me.AudioTemplatesGrid)
        Me.AudioTabPage.Name = "AudioTabPage"
        Me.AudioTabPage.Size = New System.Drawing.Size(583, 354)
        Me.AudioTabPage.Text = "Audio"
        '
        'TextTabPage
        '
        Me.TextTabPage.Controls.Add(Me.TextTemplatesGrid)
        Me.TextTabPage.Name = "TextTabPage"
        Me.TextTabPage.Size = New System.Drawing.Size(583, 354)
        Me.TextTabPage.Text = "Text"
        '
        'NameTabPage
        '
        Me.NameTabPage.Controls.Add(Me.NameGrid)
        Me.NameTabPage.Name = "NameTabPage"
        Me.NameTabPage.Size = New System.Drawing.Size(583, 354)
        Me.NameTabPage.Text = "Names"
        '
        'NameGrid
        '
        Me.NameGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NameGrid.Location = New System.Drawing.Point(0, 0)
        Me.NameGrid.MainView = Me.GridView2
        Me.NameGrid.Name = "NameGrid"
        Me.NameGrid.Size = New System.Drawing.Size(583, 354)
        Me.NameGrid.TabIndex = 2
        Me.NameGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.NameGrid
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'HolidaySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Name = "HolidaySettings"
        Me.Size = New System.Drawing.Size(589, 382)
        CType(Me.AudioTemplatesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextTemplatesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextTemplateView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.AudioTabPage.ResumeLayout(False)
        Me.TextTabPage.ResumeLayout(False)
        Me.NameTabPage.ResumeLayout(False)
        CType(Me.NameGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AudioTemplatesGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TextTemplatesGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents TextTemplateView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents AudioTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TextTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents NameTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents NameGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView

End Class
