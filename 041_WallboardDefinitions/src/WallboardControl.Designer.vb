Partial Class WallboardControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private components As System.ComponentModel.IContainer
    Friend WithEvents MenuBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ControlPopupMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenuFormula As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents MenuDelete As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents MenuDesigner As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents MenuConfigurator As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents StyleChooser As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents AddColumnItem As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents FontSizeItem As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents RowFilterFormulaItem As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents TransparentCellsItem As DevExpress.XtraBars.BarStaticItem
    Public WithEvents FullScreenToggleMenue As DevExpress.XtraBars.BarStaticItem
    Public WithEvents StayOnTopMenu As DevExpress.XtraBars.BarStaticItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuBarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.MenuFormula = New DevExpress.XtraBars.BarStaticItem()
        Me.MenuDesigner = New DevExpress.XtraBars.BarStaticItem()
        Me.MenuDelete = New DevExpress.XtraBars.BarStaticItem()
        Me.MenuConfigurator = New DevExpress.XtraBars.BarStaticItem()
        Me.FontSizeItem = New DevExpress.XtraBars.BarStaticItem()
        Me.AddColumnItem = New DevExpress.XtraBars.BarStaticItem()
        Me.StyleChooser = New DevExpress.XtraBars.BarStaticItem()
        Me.RowFilterFormulaItem = New DevExpress.XtraBars.BarStaticItem()
        Me.TransparentCellsItem = New DevExpress.XtraBars.BarStaticItem()
        Me.FullScreenToggleMenue = New DevExpress.XtraBars.BarStaticItem()
        Me.ControlPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.StayOnTopMenu = New DevExpress.XtraBars.BarStaticItem()
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuBarManager
        '
        Me.MenuBarManager.Controller = Me.BarAndDockingController1
        Me.MenuBarManager.DockControls.Add(Me.barDockControlTop)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlBottom)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlLeft)
        Me.MenuBarManager.DockControls.Add(Me.barDockControlRight)
        Me.MenuBarManager.Form = Me
        Me.MenuBarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.MenuFormula, Me.MenuDesigner, Me.MenuDelete, Me.MenuConfigurator, Me.FontSizeItem, Me.AddColumnItem, Me.StyleChooser, Me.RowFilterFormulaItem, Me.TransparentCellsItem, Me.FullScreenToggleMenue, Me.StayOnTopMenu})
        Me.MenuBarManager.MaxItemId = 13
        Me.MenuBarManager.ShowFullMenus = True
        Me.MenuBarManager.UseAltKeyForMenu = False
        Me.MenuBarManager.UseF10KeyForMenu = False
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "Skin"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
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
        'MenuFormula
        '
        Me.MenuFormula.Caption = "Formula"
        Me.MenuFormula.Id = 0
        Me.MenuFormula.Name = "MenuFormula"
        '
        'MenuDesigner
        '
        Me.MenuDesigner.Caption = "Designer"
        Me.MenuDesigner.Id = 3
        Me.MenuDesigner.Name = "MenuDesigner"
        '
        'MenuDelete
        '
        Me.MenuDelete.Caption = "Delete"
        Me.MenuDelete.Id = 1
        Me.MenuDelete.Name = "MenuDelete"
        '
        'MenuConfigurator
        '
        Me.MenuConfigurator.Caption = "Config"
        Me.MenuConfigurator.Id = 8
        Me.MenuConfigurator.Name = "MenuConfigurator"
        '
        'FontSizeItem
        '
        Me.FontSizeItem.Caption = "Fontsize"
        Me.FontSizeItem.Id = 6
        Me.FontSizeItem.Name = "FontSizeItem"
        '
        'AddColumnItem
        '
        Me.AddColumnItem.Caption = "Add Column"
        Me.AddColumnItem.Id = 7
        Me.AddColumnItem.Name = "AddColumnItem"
        '
        'StyleChooser
        '
        Me.StyleChooser.Caption = "Style"
        Me.StyleChooser.Id = 8
        Me.StyleChooser.Name = "StyleChooser"
        '
        'RowFilterFormulaItem
        '
        Me.RowFilterFormulaItem.Caption = "RowFilterFormulaItem"
        Me.RowFilterFormulaItem.Id = 9
        Me.RowFilterFormulaItem.Name = "RowFilterFormulaItem"
        '
        'TransparentCellsItem
        '
        Me.TransparentCellsItem.Caption = "TransparentCells"
        Me.TransparentCellsItem.Id = 10
        Me.TransparentCellsItem.Name = "TransparentCellsItem"
        '
        'FullScreenToggleMenue
        '
        Me.FullScreenToggleMenue.Caption = "FullScreenToggle"
        Me.FullScreenToggleMenue.Id = 8
        Me.FullScreenToggleMenue.Name = "FullScreenToggleMenue"
        '
        'ControlPopupMenu
        '
        Me.ControlPopupMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuFormula), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuDesigner), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuConfigurator), New DevExpress.XtraBars.LinkPersistInfo(Me.AddColumnItem), New DevExpress.XtraBars.LinkPersistInfo(Me.FontSizeItem), New DevExpress.XtraBars.LinkPersistInfo(Me.StyleChooser), New DevExpress.XtraBars.LinkPersistInfo(Me.RowFilterFormulaItem), New DevExpress.XtraBars.LinkPersistInfo(Me.TransparentCellsItem), New DevExpress.XtraBars.LinkPersistInfo(Me.FullScreenToggleMenue), New DevExpress.XtraBars.LinkPersistInfo(Me.StayOnTopMenu)})
        Me.ControlPopupMenu.Manager = Me.MenuBarManager
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseBorderColor = True
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseFont = True
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseForeColor = True
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseImage = True
        Me.ControlPopupMenu.MenuAppearance.AppearanceMenu.Normal.Options.UseTextOptions = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseBackColor = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseBorderColor = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseFont = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseForeColor = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseImage = True
        Me.ControlPopupMenu.MenuAppearance.MenuBar.Options.UseTextOptions = True
        Me.ControlPopupMenu.Name = "ControlPopupMenu"
        '
        'StayOnTopMenu
        '
        Me.StayOnTopMenu.Caption = "StayOnTop"
        Me.StayOnTopMenu.Id = 12
        Me.StayOnTopMenu.Name = "StayOnTopMenu"
        '
        'WallboardControl
        '
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "WallboardControl"
        Me.MenuBarManager.SetPopupContextMenu(Me, Me.ControlPopupMenu)
        CType(Me.MenuBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
