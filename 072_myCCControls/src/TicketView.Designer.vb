<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TicketView
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TicketGrid = New DevExpress.XtraGrid.GridControl()
        Me.CardView = New DevExpress.XtraGrid.Views.Layout.LayoutView()
        Me.LayoutViewCard1 = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard()
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ViewRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.TicketGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CardView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutViewCard1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ViewRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TicketGrid
        '
        Me.TicketGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TicketGrid.Location = New System.Drawing.Point(0, 41)
        Me.TicketGrid.MainView = Me.CardView
        Me.TicketGrid.Name = "TicketGrid"
        Me.TicketGrid.Size = New System.Drawing.Size(537, 235)
        Me.TicketGrid.TabIndex = 0
        Me.TicketGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.CardView, Me.GridView})
        '
        'CardView
        '
        Me.CardView.CardMinSize = New System.Drawing.Size(250, 20)
        Me.CardView.GridControl = Me.TicketGrid
        Me.CardView.Name = "CardView"
        Me.CardView.OptionsView.AllowHotTrackFields = False
        Me.CardView.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiColumn
        Me.CardView.TemplateCard = Me.LayoutViewCard1
        '
        'LayoutViewCard1
        '
        Me.LayoutViewCard1.CustomizationFormText = "TemplateCard"
        Me.LayoutViewCard1.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.LayoutViewCard1.Name = "layoutViewTemplateCard"
        Me.LayoutViewCard1.OptionsItemText.TextToControlDistance = 5
        Me.LayoutViewCard1.Text = "TemplateCard"
        '
        'GridView
        '
        Me.GridView.GridControl = Me.TicketGrid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsView.ShowGroupPanel = False
        '
        'ViewRadioGroup
        '
        Me.ViewRadioGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewRadioGroup.Location = New System.Drawing.Point(0, 3)
        Me.ViewRadioGroup.Name = "ViewRadioGroup"
        Me.ViewRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.ViewRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.ViewRadioGroup.Size = New System.Drawing.Size(540, 32)
        Me.ViewRadioGroup.TabIndex = 1
        '
        'TicketView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ViewRadioGroup)
        Me.Controls.Add(Me.TicketGrid)
        Me.Name = "TicketView"
        Me.Size = New System.Drawing.Size(540, 279)
        CType(Me.TicketGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CardView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutViewCard1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ViewRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TicketGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents CardView As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents LayoutViewCard1 As DevExpress.XtraGrid.Views.Layout.LayoutViewCard
    Friend WithEvents ViewRadioGroup As DevExpress.XtraEditors.RadioGroup

    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
End Class
