<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageSetCreatorControl
    Inherits myCCLayoutControl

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
        GridControl = New DevExpress.XtraGrid.GridControl()
        GridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        BTNReset = New DevExpress.XtraEditors.SimpleButton()
        CType(GridControl, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridView, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' GridControl
        ' 
        GridControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        GridControl.Location = New Point(0, 0)
        GridControl.MainView = GridView
        GridControl.Name = "GridControl"
        GridControl.Size = New Size(700, 373)
        GridControl.TabIndex = 0
        GridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {GridView})
        ' 
        ' GridView
        ' 
        GridView.GridControl = GridControl
        GridView.Name = "GridView"
        ' 
        ' BTNReset
        ' 
        BTNReset.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        BTNReset.Location = New Point(610, 379)
        BTNReset.Name = "BTNReset"
        BTNReset.Size = New Size(90, 23)
        BTNReset.TabIndex = 2
        BTNReset.Text = "Reset"
        ' 
        ' LanguageSetCreatorControl
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(BTNReset)
        Controls.Add(GridControl)
        Name = "LanguageSetCreatorControl"
        Size = New Size(703, 406)
        CType(GridControl, ComponentModel.ISupportInitialize).EndInit()
        CType(GridView, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents GridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BTNReset As DevExpress.XtraEditors.SimpleButton
End Class
