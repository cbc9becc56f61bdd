<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FeaturesManagerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FeatureGridControl = New DevExpress.XtraGrid.GridControl()
        Me.FeatureGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AddKeyBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.KeyTextEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.FeatureGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FeatureGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FeatureGridControl
        '
        Me.FeatureGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FeatureGridControl.Location = New System.Drawing.Point(0, 0)
        Me.FeatureGridControl.MainView = Me.FeatureGridView
        Me.FeatureGridControl.Name = "FeatureGridControl"
        Me.FeatureGridControl.Size = New System.Drawing.Size(600, 393)
        Me.FeatureGridControl.TabIndex = 0
        Me.FeatureGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.FeatureGridView})
        '
        'FeatureGridView
        '
        Me.FeatureGridView.GridControl = Me.FeatureGridControl
        Me.FeatureGridView.Name = "FeatureGridView"
        Me.FeatureGridView.OptionsView.ShowGroupPanel = False
        '
        'AddKeyBTN
        '
        Me.AddKeyBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddKeyBTN.Location = New System.Drawing.Point(507, 398)
        Me.AddKeyBTN.Name = "AddKeyBTN"
        Me.AddKeyBTN.Size = New System.Drawing.Size(90, 23)
        Me.AddKeyBTN.TabIndex = 3
        Me.AddKeyBTN.Text = "AddKey"
        '
        'KeyTextEdit
        '
        Me.KeyTextEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeyTextEdit.Location = New System.Drawing.Point(3, 401)
        Me.KeyTextEdit.Name = "KeyTextEdit"
        Me.KeyTextEdit.Size = New System.Drawing.Size(498, 20)
        Me.KeyTextEdit.TabIndex = 4
        '
        'FeaturesManagerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AddKeyBTN)
        Me.Controls.Add(Me.KeyTextEdit)
        Me.Controls.Add(Me.FeatureGridControl)
        Me.Name = "FeaturesManagerControl"
        Me.Size = New System.Drawing.Size(600, 425)
        CType(Me.FeatureGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FeatureGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FeatureGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents FeatureGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents AddKeyBTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents KeyTextEdit As DevExpress.XtraEditors.TextEdit

End Class
