<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseGridControl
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
        Me.ListViewGrid = New DevExpress.XtraGrid.GridControl()
        Me.ListViewControl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PopupMenu = New DevExpress.XtraBars.PopupMenu()
        Me.MenuBarManager = New DevExpress.XtraBars.BarManager()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListViewControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListViewGrid
        '
        Me.ListViewGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewGrid.Location = New System.Drawing.Point(0, 0)
        Me.ListViewGrid.MainView = Me.ListViewControl
        Me.ListViewGrid.Name = "ListViewGrid"
        Me.ListViewGrid.Size = New System.Drawing.Size(150, 150)
        Me.ListViewGrid.TabIndex = 0
        Me.ListViewGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ListViewControl})
        '
        'ListViewControl
        '
        Me.ListViewControl.GridControl = Me.ListViewGrid
        Me.ListViewControl.Name = "ListViewControl"
        Me.ListViewControl.OptionsView.ShowGroupPanel = False
        '
        'PopupMenu
        '
        Me.PopupMenu.Manager = Me.MenuBarManager
        Me.PopupMenu.Name = "PopupMenu"
        '
        'MenuBarManager
        '
        Me.MenuBarManager.Controller = Me.BarAndDockingController1
        Me.MenuBarManager.DockControls.Add(Me.barDockControlTop)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlBottom)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlLeft)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlRight)
        Me.MenuBarManager.Form = Me
        Me.MenuBarManager.MaxItemId = 2
        Me.MenuBarManager.ShowFullMenus = True
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.MenuBarManager
        Me.barDockControlTop.Size = New System.Drawing.Size(150, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 150)
        Me.barDockControlBottom.Manager = Me.MenuBarManager
        Me.barDockControlBottom.Size = New System.Drawing.Size(150, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.MenuBarManager
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 150)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(150, 0)
        Me.barDockControlRight.Manager = Me.MenuBarManager
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 150)
        '
        'BaseGridControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListViewGrid)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "BaseGridControl"
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListViewControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents ListViewControl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PopupMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenuBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend _forTransferOnly As Boolean

End Class
