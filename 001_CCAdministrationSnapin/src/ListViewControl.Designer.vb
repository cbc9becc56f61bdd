<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListViewControl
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
        Me.components = New System.ComponentModel.Container()
        Me.BarAndDockingController = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.MenuBarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.PopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ListViewGrid = New DevExpress.XtraGrid.GridControl()
        Me.ListView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.BarAndDockingController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarAndDockingController
        '
        Me.BarAndDockingController.PaintStyleName = "Skin"
        Me.BarAndDockingController.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'MenuBarManager
        '
        Me.MenuBarManager.Controller = Me.BarAndDockingController
        Me.MenuBarManager.DockControls.Add(Me.barDockControlTop)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlBottom)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlLeft)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlRight)
        Me.MenuBarManager.Form = Me
        Me.MenuBarManager.MaxItemId = 2
        Me.MenuBarManager.ShowFullMenus = True
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(464, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 238)
        Me.barDockControlBottom.Size = New System.Drawing.Size(464, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 238)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(464, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 238)
        '
        'PopupMenu
        '
        Me.PopupMenu.Manager = Me.MenuBarManager
        Me.PopupMenu.MenuAppearance.AppearanceMenu.Hovered.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PopupMenu.MenuAppearance.AppearanceMenu.Hovered.Options.UseBackColor = True
        Me.PopupMenu.Name = "PopupMenu"
        '
        'ListViewGrid
        '
        Me.ListViewGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewGrid.Location = New System.Drawing.Point(0, 0)
        Me.ListViewGrid.MainView = Me.ListView
        Me.ListViewGrid.MenuManager = Me.MenuBarManager
        Me.ListViewGrid.Name = "ListViewGrid"
        Me.ListViewGrid.Size = New System.Drawing.Size(464, 238)
        Me.ListViewGrid.TabIndex = 5
        Me.ListViewGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ListView})
        '
        'ListView
        '
        Me.ListView.GridControl = Me.ListViewGrid
        Me.ListView.Name = "ListView"
        '
        'ListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListViewGrid)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ListViewControl"
        Me.MenuBarManager.SetPopupContextMenu(Me, Me.PopupMenu)
        Me.Size = New System.Drawing.Size(464, 238)
        CType(Me.BarAndDockingController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarAndDockingController As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents MenuBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Private WithEvents ListViewGrid As DevExpress.XtraGrid.GridControl
    Private WithEvents ListView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PopupMenu As DevExpress.XtraBars.PopupMenu

End Class
