Imports DevExpress.Utils
Imports DevExpress.Utils.Design
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner


Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim SuperToolTip147 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem147 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem147 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip148 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem148 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem148 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip149 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem149 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem149 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip150 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem150 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem150 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip151 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem151 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem151 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip152 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem152 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem152 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip153 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem153 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem153 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip154 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem154 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem154 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip155 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem155 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem155 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip156 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem156 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem156 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip157 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem157 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem157 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip158 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem158 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem158 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip159 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem159 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem159 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip160 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem160 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem160 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip161 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem161 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem161 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip162 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem162 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem162 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip163 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem163 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem163 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip164 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem164 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem164 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip165 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem165 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem165 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip166 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem166 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem166 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip167 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem167 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem167 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip168 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem168 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem168 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip169 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem169 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem169 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip170 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem170 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem170 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip171 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem171 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem171 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip172 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem172 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem172 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip173 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem173 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem173 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip174 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem174 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem174 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip175 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem175 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem175 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip176 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem176 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem176 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip177 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem177 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem177 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip178 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem178 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem178 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip179 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem179 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem179 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip180 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem180 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem180 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip181 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem181 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem181 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip182 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem182 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem182 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip183 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem183 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem183 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip184 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem184 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem184 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.CommandGalleryBarItem1.Gallery.ColumnCount = 7
        Me.CommandGalleryBarItem1.Gallery.ImageSize = New System.Drawing.Size(75, 30)
        Me.CommandGalleryBarItem1.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleCheck
        Me.CommandGalleryBarItem1.Gallery.ShowItemText = True
        Me.CommandGalleryBarItem1.Id = 84
        Me.CommandGalleryBarItem1.Name = "CommandGalleryBarItem1"
        Me.CommandGalleryBarItem2.Command = CType(173, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandGalleryBarItem2.Enabled = False
        Me.CommandGalleryBarItem2.Gallery.ColumnCount = 8
        Me.CommandGalleryBarItem2.Gallery.ImageSize = New System.Drawing.Size(100, 33)
        Me.CommandGalleryBarItem2.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio
        Me.CommandGalleryBarItem2.Gallery.ShowItemText = True
        Me.CommandGalleryBarItem2.Id = 85
        Me.CommandGalleryBarItem2.Name = "CommandGalleryBarItem2"
        Me.CommandGalleryBarItem3.Command = CType(191, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandGalleryBarItem3.Enabled = False
        Me.CommandGalleryBarItem3.Gallery.ColumnCount = 7
        Me.CommandGalleryBarItem3.Gallery.ImageSize = New System.Drawing.Size(75, 45)
        Me.CommandGalleryBarItem3.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio
        Me.CommandGalleryBarItem3.Id = 86
        Me.CommandGalleryBarItem3.Name = "CommandGalleryBarItem3"
        Me.CommandGalleryBarItem4.Command = CType(208, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandGalleryBarItem4.Enabled = False
        Me.CommandGalleryBarItem4.Gallery.ColumnCount = 4
        Me.CommandGalleryBarItem4.Gallery.ImageSize = New System.Drawing.Size(48, 48)
        Me.CommandGalleryBarItem4.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio
        Me.CommandGalleryBarItem4.Id = 87
        Me.CommandGalleryBarItem4.Name = "CommandGalleryBarItem4"
        Me.CommandGalleryBarItem5.Command = CType(220, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandGalleryBarItem5.Enabled = False
        Me.CommandGalleryBarItem5.Gallery.ColumnCount = 7
        Me.CommandGalleryBarItem5.Gallery.ImageSize = New System.Drawing.Size(48, 48)
        Me.CommandGalleryBarItem5.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio
        Me.CommandGalleryBarItem5.Id = 88
        Me.CommandGalleryBarItem5.Name = "CommandGalleryBarItem5"
        Me.CommandGalleryBarItem6.Command = CType(205, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandGalleryBarItem6.Enabled = False
        Me.CommandGalleryBarItem6.Gallery.ColumnCount = 12
        Me.CommandGalleryBarItem6.Gallery.ImageSize = New System.Drawing.Size(30, 18)
        Me.CommandGalleryBarItem6.Id = 89
        Me.CommandGalleryBarItem6.Name = "CommandGalleryBarItem6"
        Me.CommandBarEditItem1.Caption = "Breite:"
        Me.CommandBarEditItem1.Command = CType(214, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem1.Edit = Me.RepositoryItemSpinEdit1
        Me.CommandBarEditItem1.EditWidth = 50
        Me.CommandBarEditItem1.Enabled = False
        Me.CommandBarEditItem1.Id = 90
        Me.CommandBarEditItem1.Name = "CommandBarEditItem1"
        SuperToolTip147.FixedTooltipWidth = True
        ToolTipTitleItem147.Text = "Zellenbreite"
        ToolTipItem147.LeftIndent = 6
        ToolTipItem147.Text = "Set the cell width."
        SuperToolTip147.Items.Add(ToolTipTitleItem147)
        SuperToolTip147.Items.Add(ToolTipItem147)
        SuperToolTip147.MaxWidth = 210
        Me.CommandBarEditItem1.SuperTip = SuperToolTip147
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit1.MaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        Me.CommandBarEditItem2.Caption = "Höhe:"
        Me.CommandBarEditItem2.Command = CType(215, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem2.Edit = Me.RepositoryItemSpinEdit2
        Me.CommandBarEditItem2.EditWidth = 50
        Me.CommandBarEditItem2.Enabled = False
        Me.CommandBarEditItem2.Id = 91
        Me.CommandBarEditItem2.Name = "CommandBarEditItem2"
        SuperToolTip148.FixedTooltipWidth = True
        ToolTipTitleItem148.Text = "Zellenhöhe"
        ToolTipItem148.LeftIndent = 6
        ToolTipItem148.Text = "Setzen die Zellenhöhe."
        SuperToolTip148.Items.Add(ToolTipTitleItem148)
        SuperToolTip148.Items.Add(ToolTipItem148)
        SuperToolTip148.MaxWidth = 210
        Me.CommandBarEditItem2.SuperTip = SuperToolTip148
        Me.RepositoryItemSpinEdit2.AutoHeight = False
        Me.RepositoryItemSpinEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit2.MaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.RepositoryItemSpinEdit2.Name = "RepositoryItemSpinEdit2"
        Me.CommandBarEditItem3.Caption = "Horizontalen Abstand:"
        Me.CommandBarEditItem3.Command = CType(218, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem3.Edit = Me.RepositoryItemSpinEdit3
        Me.CommandBarEditItem3.EditWidth = 50
        Me.CommandBarEditItem3.Enabled = False
        Me.CommandBarEditItem3.Id = 92
        Me.CommandBarEditItem3.Name = "CommandBarEditItem3"
        SuperToolTip149.FixedTooltipWidth = True
        ToolTipTitleItem149.Text = "Horizontaler Zellenabstand"
        ToolTipItem149.LeftIndent = 6
        ToolTipItem149.Text = "Legen Sie den horizontalen Abstand zwischen benachbarten Zellen."
        SuperToolTip149.Items.Add(ToolTipTitleItem149)
        SuperToolTip149.Items.Add(ToolTipItem149)
        SuperToolTip149.MaxWidth = 210
        Me.CommandBarEditItem3.SuperTip = SuperToolTip149
        Me.RepositoryItemSpinEdit3.AutoHeight = False
        Me.RepositoryItemSpinEdit3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit3.MaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.RepositoryItemSpinEdit3.Name = "RepositoryItemSpinEdit3"
        Me.CommandBarEditItem4.Caption = "Vertikaler Abstand:"
        Me.CommandBarEditItem4.Command = CType(219, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem4.Edit = Me.RepositoryItemSpinEdit4
        Me.CommandBarEditItem4.EditWidth = 50
        Me.CommandBarEditItem4.Enabled = False
        Me.CommandBarEditItem4.Id = 93
        Me.CommandBarEditItem4.Name = "CommandBarEditItem4"
        SuperToolTip150.FixedTooltipWidth = True
        ToolTipTitleItem150.Text = "Vertikaler Zellenabstand"
        ToolTipItem150.LeftIndent = 6
        ToolTipItem150.Text = "Legen Sie den vertikalen Abstand zwischen benachbarten Zellen."
        SuperToolTip150.Items.Add(ToolTipTitleItem150)
        SuperToolTip150.Items.Add(ToolTipItem150)
        SuperToolTip150.MaxWidth = 210
        Me.CommandBarEditItem4.SuperTip = SuperToolTip150
        Me.RepositoryItemSpinEdit4.AutoHeight = False
        Me.RepositoryItemSpinEdit4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemSpinEdit4.MaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.RepositoryItemSpinEdit4.Name = "RepositoryItemSpinEdit4"
        Me.CommandBarEditItem5.Caption = "Rahmenart Dash"
        Me.CommandBarEditItem5.Command = CType(127, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem5.Edit = Me.RepositoryItemImageComboBox1
        Me.CommandBarEditItem5.EditWidth = 86
        Me.CommandBarEditItem5.Enabled = False
        Me.CommandBarEditItem5.Id = 94
        Me.CommandBarEditItem5.Name = "CommandBarEditItem5"
        SuperToolTip151.FixedTooltipWidth = True
        ToolTipTitleItem151.Text = "Rahmenart Dash"
        ToolTipItem151.LeftIndent = 6
        ToolTipItem151.Text = "Change the border dash style."
        SuperToolTip151.Items.Add(ToolTipTitleItem151)
        SuperToolTip151.Items.Add(ToolTipItem151)
        SuperToolTip151.MaxWidth = 210
        Me.CommandBarEditItem5.SuperTip = SuperToolTip151
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.CommandBarEditItem6.Caption = "Steuerung:"
        Me.CommandBarEditItem6.Command = CType(38, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem6.Edit = Me.RepositoryItemLookUpEdit1
        Me.CommandBarEditItem6.EditWidth = 300
        Me.CommandBarEditItem6.Enabled = False
        Me.CommandBarEditItem6.Id = 95
        Me.CommandBarEditItem6.Name = "CommandBarEditItem6"
        SuperToolTip152.FixedTooltipWidth = True
        ToolTipTitleItem152.Text = "Kontrolle"
        ToolTipItem152.LeftIndent = 6
        ToolTipItem152.Text = "Wählen Sie ein gewünschte Steuerelement für ein Ereignis angeben."
        SuperToolTip152.Items.Add(ToolTipTitleItem152)
        SuperToolTip152.Items.Add(ToolTipItem152)
        SuperToolTip152.MaxWidth = 210
        Me.CommandBarEditItem6.SuperTip = SuperToolTip152
        Me.RepositoryItemLookUpEdit1.AutoHeight = False
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        Me.CommandBarEditItem7.Caption = "Veranstaltung:"
        Me.CommandBarEditItem7.Command = CType(39, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarEditItem7.Edit = Me.RepositoryItemComboBox1
        Me.CommandBarEditItem7.EditWidth = 300
        Me.CommandBarEditItem7.Enabled = False
        Me.CommandBarEditItem7.Id = 96
        Me.CommandBarEditItem7.Name = "CommandBarEditItem7"
        SuperToolTip153.FixedTooltipWidth = True
        ToolTipTitleItem153.Text = "Event"
        ToolTipItem153.LeftIndent = 6
        ToolTipItem153.Text = "Wählen Sie eines der verfügbaren Ereignisse."
        SuperToolTip153.Items.Add(ToolTipTitleItem153)
        SuperToolTip153.Items.Add(ToolTipItem153)
        SuperToolTip153.MaxWidth = 210
        Me.CommandBarEditItem7.SuperTip = SuperToolTip153
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.CommandBarItem75.Caption = "Tabelle"
        Me.CommandBarItem75.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableSelectTable
        Me.CommandBarItem75.Enabled = False
        Me.CommandBarItem75.Id = 97
        Me.CommandBarItem75.Name = "CommandBarItem75"
        SuperToolTip154.FixedTooltipWidth = True
        ToolTipTitleItem154.Text = "Wählen Sie Tabelle"
        ToolTipItem154.LeftIndent = 6
        ToolTipItem154.Text = "Wählen Sie die gesamte Tabelle."
        SuperToolTip154.Items.Add(ToolTipTitleItem154)
        SuperToolTip154.Items.Add(ToolTipItem154)
        SuperToolTip154.MaxWidth = 210
        Me.CommandBarItem75.SuperTip = SuperToolTip154
        Me.CommandBarItem76.Caption = "Zeile"
        Me.CommandBarItem76.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableSelectRow
        Me.CommandBarItem76.Enabled = False
        Me.CommandBarItem76.Id = 98
        Me.CommandBarItem76.Name = "CommandBarItem76"
        SuperToolTip155.FixedTooltipWidth = True
        ToolTipTitleItem155.Text = "Wählen Sie Zeile"
        ToolTipItem155.LeftIndent = 6
        ToolTipItem155.Text = "Wählen Sie die aktuelle Zeile."
        SuperToolTip155.Items.Add(ToolTipTitleItem155)
        SuperToolTip155.Items.Add(ToolTipItem155)
        SuperToolTip155.MaxWidth = 210
        Me.CommandBarItem76.SuperTip = SuperToolTip155
        Me.CommandBarItem77.Caption = "Spalte"
        Me.CommandBarItem77.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableSelectColumn
        Me.CommandBarItem77.Enabled = False
        Me.CommandBarItem77.Id = 99
        Me.CommandBarItem77.Name = "CommandBarItem77"
        SuperToolTip156.FixedTooltipWidth = True
        ToolTipTitleItem156.Text = "Wählen Sie Spalte"
        ToolTipItem156.LeftIndent = 6
        ToolTipItem156.Text = "Wählen Sie die aktuelle Spalte."
        SuperToolTip156.Items.Add(ToolTipTitleItem156)
        SuperToolTip156.Items.Add(ToolTipItem156)
        SuperToolTip156.MaxWidth = 210
        Me.CommandBarItem77.SuperTip = SuperToolTip156
        Me.CommandBarItem78.Caption = "Zelle"
        Me.CommandBarItem78.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDeleteCell
        Me.CommandBarItem78.Enabled = False
        Me.CommandBarItem78.Id = 100
        Me.CommandBarItem78.Name = "CommandBarItem78"
        SuperToolTip157.FixedTooltipWidth = True
        ToolTipTitleItem157.Text = "Zelle löschen"
        ToolTipItem157.LeftIndent = 6
        ToolTipItem157.Text = "Die aktuelle Zelle löschen."
        SuperToolTip157.Items.Add(ToolTipTitleItem157)
        SuperToolTip157.Items.Add(ToolTipItem157)
        SuperToolTip157.MaxWidth = 210
        Me.CommandBarItem78.SuperTip = SuperToolTip157
        Me.CommandBarItem79.Caption = "Zeile"
        Me.CommandBarItem79.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDeleteRow
        Me.CommandBarItem79.Enabled = False
        Me.CommandBarItem79.Id = 101
        Me.CommandBarItem79.Name = "CommandBarItem79"
        SuperToolTip158.FixedTooltipWidth = True
        ToolTipTitleItem158.Text = "Zeile löschen"
        ToolTipItem158.LeftIndent = 6
        ToolTipItem158.Text = "Löscht die aktuelle Zeile."
        SuperToolTip158.Items.Add(ToolTipTitleItem158)
        SuperToolTip158.Items.Add(ToolTipItem158)
        SuperToolTip158.MaxWidth = 210
        Me.CommandBarItem79.SuperTip = SuperToolTip158
        Me.CommandBarItem80.Caption = "Spalte"
        Me.CommandBarItem80.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDeleteColumn
        Me.CommandBarItem80.Enabled = False
        Me.CommandBarItem80.Id = 102
        Me.CommandBarItem80.Name = "CommandBarItem80"
        SuperToolTip159.FixedTooltipWidth = True
        ToolTipTitleItem159.Text = "Delete Column"
        ToolTipItem159.LeftIndent = 6
        ToolTipItem159.Text = "Löscht die aktuelle Spalte."
        SuperToolTip159.Items.Add(ToolTipTitleItem159)
        SuperToolTip159.Items.Add(ToolTipItem159)
        SuperToolTip159.MaxWidth = 210
        Me.CommandBarItem80.SuperTip = SuperToolTip159
        Me.CommandBarItem81.Caption = "Tabelle"
        Me.CommandBarItem81.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDeleteTable
        Me.CommandBarItem81.Enabled = False
        Me.CommandBarItem81.Id = 103
        Me.CommandBarItem81.Name = "CommandBarItem81"
        SuperToolTip160.FixedTooltipWidth = True
        ToolTipTitleItem160.Text = "Tabelle löschen"
        ToolTipItem160.LeftIndent = 6
        ToolTipItem160.Text = "Löscht die gesamte Tabelle."
        SuperToolTip160.Items.Add(ToolTipTitleItem160)
        SuperToolTip160.Items.Add(ToolTipItem160)
        SuperToolTip160.MaxWidth = 210
        Me.CommandBarItem81.SuperTip = SuperToolTip160
        Me.CommandBarItem82.Caption = "Zeile oben"
        Me.CommandBarItem82.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableInsertRowAbove
        Me.CommandBarItem82.Enabled = False
        Me.CommandBarItem82.Id = 104
        Me.CommandBarItem82.Name = "CommandBarItem82"
        SuperToolTip161.FixedTooltipWidth = True
        ToolTipTitleItem161.Text = "Zeile oben einfügen"
        ToolTipItem161.LeftIndent = 6
        ToolTipItem161.Text = "Hinzufügen einer neuen Zeile direkt oberhalb der aktuellen Zeile."
        SuperToolTip161.Items.Add(ToolTipTitleItem161)
        SuperToolTip161.Items.Add(ToolTipItem161)
        SuperToolTip161.MaxWidth = 210
        Me.CommandBarItem82.SuperTip = SuperToolTip161
        Me.CommandBarItem83.Caption = "Zeile unten"
        Me.CommandBarItem83.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableInsertRowBelow
        Me.CommandBarItem83.Enabled = False
        Me.CommandBarItem83.Id = 105
        Me.CommandBarItem83.Name = "CommandBarItem83"
        SuperToolTip162.FixedTooltipWidth = True
        ToolTipTitleItem162.Text = "Zeile unten einfügen"
        ToolTipItem162.LeftIndent = 6
        ToolTipItem162.Text = "Hinzufügen einer neuen Zeile direkt unterhalb der aktuellen Zeile."
        SuperToolTip162.Items.Add(ToolTipTitleItem162)
        SuperToolTip162.Items.Add(ToolTipItem162)
        SuperToolTip162.MaxWidth = 210
        Me.CommandBarItem83.SuperTip = SuperToolTip162
        Me.CommandBarItem84.Caption = "Spalte nach links"
        Me.CommandBarItem84.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableInsertColumnToLeft
        Me.CommandBarItem84.Enabled = False
        Me.CommandBarItem84.Id = 106
        Me.CommandBarItem84.Name = "CommandBarItem84"
        SuperToolTip163.FixedTooltipWidth = True
        ToolTipTitleItem163.Text = "Spalte links einfügen"
        ToolTipItem163.LeftIndent = 6
        ToolTipItem163.Text = "Direkt links von der aktuellen Spalte eine neue Spalte einfügen."
        SuperToolTip163.Items.Add(ToolTipTitleItem163)
        SuperToolTip163.Items.Add(ToolTipItem163)
        SuperToolTip163.MaxWidth = 210
        Me.CommandBarItem84.SuperTip = SuperToolTip163
        Me.CommandBarItem85.Caption = "Spalte nach rechts"
        Me.CommandBarItem85.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableInsertColumnToRight
        Me.CommandBarItem85.Enabled = False
        Me.CommandBarItem85.Id = 107
        Me.CommandBarItem85.Name = "CommandBarItem85"
        SuperToolTip164.FixedTooltipWidth = True
        ToolTipTitleItem164.Text = "Spalte rechts einfügen"
        ToolTipItem164.LeftIndent = 6
        ToolTipItem164.Text = "Direkt auf der rechten Seite von der aktuellen Spalte eine neue Spalte hinzufügen."
        SuperToolTip164.Items.Add(ToolTipTitleItem164)
        SuperToolTip164.Items.Add(ToolTipItem164)
        SuperToolTip164.MaxWidth = 210
        Me.CommandBarItem85.SuperTip = SuperToolTip164
        Me.CommandBarItem86.Caption = "Zeilen"
        Me.CommandBarItem86.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDistributeRowsEvenly
        Me.CommandBarItem86.Enabled = False
        Me.CommandBarItem86.Id = 108
        Me.CommandBarItem86.Name = "CommandBarItem86"
        SuperToolTip165.FixedTooltipWidth = True
        ToolTipTitleItem165.Text = "Zeilen gleichmäßig verteilen"
        ToolTipItem165.LeftIndent = 6
        ToolTipItem165.Text = "Die Höhe der ausgewählten Zeilen gleichmäßig verteilen."
        SuperToolTip165.Items.Add(ToolTipTitleItem165)
        SuperToolTip165.Items.Add(ToolTipItem165)
        SuperToolTip165.MaxWidth = 210
        Me.CommandBarItem86.SuperTip = SuperToolTip165
        Me.CommandBarItem87.Caption = "Spalten"
        Me.CommandBarItem87.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableDistributeColumnsEvenly
        Me.CommandBarItem87.Enabled = False
        Me.CommandBarItem87.Id = 109
        Me.CommandBarItem87.Name = "CommandBarItem87"
        SuperToolTip166.FixedTooltipWidth = True
        ToolTipTitleItem166.Text = "Spalten gleichmäßig verteilen"
        ToolTipItem166.LeftIndent = 6
        ToolTipItem166.Text = "Die Breite der ausgewählten Spalten gleichmäßig verteilen."
        SuperToolTip166.Items.Add(ToolTipTitleItem166)
        SuperToolTip166.Items.Add(ToolTipItem166)
        SuperToolTip166.MaxWidth = 210
        Me.CommandBarItem87.SuperTip = SuperToolTip166
        Me.CommandBarItem88.Caption = "Zellen verbinden"
        Me.CommandBarItem88.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableMergeCells
        Me.CommandBarItem88.Enabled = False
        Me.CommandBarItem88.Id = 110
        Me.CommandBarItem88.Name = "CommandBarItem88"
        SuperToolTip167.FixedTooltipWidth = True
        ToolTipTitleItem167.Text = "Zellen verbinden"
        ToolTipItem167.LeftIndent = 6
        ToolTipItem167.Text = "Die markierten Zellen in einer Zelle zusammenführen."
        SuperToolTip167.Items.Add(ToolTipTitleItem167)
        SuperToolTip167.Items.Add(ToolTipItem167)
        SuperToolTip167.MaxWidth = 210
        Me.CommandBarItem88.SuperTip = SuperToolTip167
        Me.CommandBarItem89.Caption = "Zellen teilen"
        Me.CommandBarItem89.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.TableSplitCells
        Me.CommandBarItem89.Enabled = False
        Me.CommandBarItem89.Id = 111
        Me.CommandBarItem89.Name = "CommandBarItem89"
        SuperToolTip168.FixedTooltipWidth = True
        ToolTipTitleItem168.Text = "Zellen teilen"
        ToolTipItem168.LeftIndent = 6
        ToolTipItem168.Text = "Der ausgewählten Zellen in die angegebene Anzahl von Zeilen oder Spalten aufgeteilt." &
    ""
        SuperToolTip168.Items.Add(ToolTipTitleItem168)
        SuperToolTip168.Items.Add(ToolTipItem168)
        SuperToolTip168.MaxWidth = 210
        Me.CommandBarItem89.SuperTip = SuperToolTip168
        Me.CommandBarItem90.Caption = "Run Designer"
        Me.CommandBarItem90.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.RunPivotGridDesigner
        Me.CommandBarItem90.Enabled = False
        Me.CommandBarItem90.Id = 112
        Me.CommandBarItem90.Name = "CommandBarItem90"
        SuperToolTip169.FixedTooltipWidth = True
        ToolTipTitleItem169.Text = "Run Designer"
        ToolTipItem169.LeftIndent = 6
        ToolTipItem169.Text = "Laufen die Pivot Raster-Designer, die Felder, das Steuerungslayout, Darstellungse" &
    "instellungen anpassen und Druckoptionen."
        SuperToolTip169.Items.Add(ToolTipTitleItem169)
        SuperToolTip169.Items.Add(ToolTipItem169)
        SuperToolTip169.MaxWidth = 210
        Me.CommandBarItem90.SuperTip = SuperToolTip169
        Me.CommandBarItem91.Caption = "Datenquelle hinzufügen"
        Me.CommandBarItem91.Command = CType(195, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem91.Enabled = False
        Me.CommandBarItem91.Id = 113
        Me.CommandBarItem91.Name = "CommandBarItem91"
        SuperToolTip170.FixedTooltipWidth = True
        ToolTipTitleItem170.Text = "Datenquelle hinzufügen"
        ToolTipItem170.LeftIndent = 6
        ToolTipItem170.Text = "Richten Sie eine Datenquelle für ein Pivot-Grid."
        SuperToolTip170.Items.Add(ToolTipTitleItem170)
        SuperToolTip170.Items.Add(ToolTipItem170)
        SuperToolTip170.MaxWidth = 210
        Me.CommandBarItem91.SuperTip = SuperToolTip170
        Me.CommandBarItem92.Caption = "Feld entfernen"
        Me.CommandBarItem92.Command = CType(197, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem92.Enabled = False
        Me.CommandBarItem92.Id = 114
        Me.CommandBarItem92.Name = "CommandBarItem92"
        SuperToolTip171.FixedTooltipWidth = True
        ToolTipTitleItem171.Text = "Feld entfernen"
        ToolTipItem171.LeftIndent = 6
        ToolTipItem171.Text = "Entfernen Sie die ausgewählten Pivot Rasterfeld."
        SuperToolTip171.Items.Add(ToolTipTitleItem171)
        SuperToolTip171.Items.Add(ToolTipItem171)
        SuperToolTip171.MaxWidth = 210
        Me.CommandBarItem92.SuperTip = SuperToolTip171
        Me.CommandBarItem93.ActAsDropDown = True
        Me.CommandBarItem93.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.CommandBarItem93.Caption = "Feld hinzufügen"
        Me.CommandBarItem93.Command = CType(196, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem93.Enabled = False
        Me.CommandBarItem93.Id = 115
        Me.CommandBarItem93.Name = "CommandBarItem93"
        SuperToolTip172.FixedTooltipWidth = True
        ToolTipTitleItem172.Text = "Feld hinzufügen"
        ToolTipItem172.LeftIndent = 6
        ToolTipItem172.Text = "Ein Erforderlicher Header-Bereich eine neue Pivot-Rasterfeld hinzufügen."
        SuperToolTip172.Items.Add(ToolTipTitleItem172)
        SuperToolTip172.Items.Add(ToolTipItem172)
        SuperToolTip172.MaxWidth = 210
        Me.CommandBarItem93.SuperTip = SuperToolTip172
        Me.CommandBarItem94.Caption = "Vertikale Linien"
        Me.CommandBarItem94.Command = CType(198, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem94.Enabled = False
        Me.CommandBarItem94.Id = 116
        Me.CommandBarItem94.Name = "CommandBarItem94"
        SuperToolTip173.FixedTooltipWidth = True
        ToolTipTitleItem173.Text = "Vertikale Linien Drucken"
        ToolTipItem173.LeftIndent = 6
        ToolTipItem173.Text = "Drucken vertikaler Rasterlinien."
        SuperToolTip173.Items.Add(ToolTipTitleItem173)
        SuperToolTip173.Items.Add(ToolTipItem173)
        SuperToolTip173.MaxWidth = 210
        Me.CommandBarItem94.SuperTip = SuperToolTip173
        Me.CommandBarItem95.Caption = "Horizontale Linien"
        Me.CommandBarItem95.Command = CType(199, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem95.Enabled = False
        Me.CommandBarItem95.Id = 117
        Me.CommandBarItem95.Name = "CommandBarItem95"
        SuperToolTip174.FixedTooltipWidth = True
        ToolTipTitleItem174.Text = "Horizontale Linien Drucken"
        ToolTipItem174.LeftIndent = 6
        ToolTipItem174.Text = "Drucken horizontalen Rasterlinien."
        SuperToolTip174.Items.Add(ToolTipTitleItem174)
        SuperToolTip174.Items.Add(ToolTipItem174)
        SuperToolTip174.MaxWidth = 210
        Me.CommandBarItem95.SuperTip = SuperToolTip174
        Me.CommandBarItem96.Caption = "Daten-Header"
        Me.CommandBarItem96.Command = CType(200, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem96.Enabled = False
        Me.CommandBarItem96.Id = 118
        Me.CommandBarItem96.Name = "CommandBarItem96"
        SuperToolTip175.FixedTooltipWidth = True
        ToolTipTitleItem175.Text = "Daten-Header Drucken"
        ToolTipItem175.LeftIndent = 6
        ToolTipItem175.Text = "Print data field headers."
        SuperToolTip175.Items.Add(ToolTipTitleItem175)
        SuperToolTip175.Items.Add(ToolTipItem175)
        SuperToolTip175.MaxWidth = 210
        Me.CommandBarItem96.SuperTip = SuperToolTip175
        Me.CommandBarItem97.Caption = "Spaltenüberschriften"
        Me.CommandBarItem97.Command = CType(201, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem97.Enabled = False
        Me.CommandBarItem97.Id = 119
        Me.CommandBarItem97.Name = "CommandBarItem97"
        SuperToolTip176.FixedTooltipWidth = True
        ToolTipTitleItem176.Text = "Spaltenköpfe Drucken"
        ToolTipItem176.LeftIndent = 6
        ToolTipItem176.Text = "Print column field headers."
        SuperToolTip176.Items.Add(ToolTipTitleItem176)
        SuperToolTip176.Items.Add(ToolTipItem176)
        SuperToolTip176.MaxWidth = 210
        Me.CommandBarItem97.SuperTip = SuperToolTip176
        Me.CommandBarItem98.Caption = "Zeilenköpfe"
        Me.CommandBarItem98.Command = CType(202, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem98.Enabled = False
        Me.CommandBarItem98.Id = 120
        Me.CommandBarItem98.Name = "CommandBarItem98"
        SuperToolTip177.FixedTooltipWidth = True
        ToolTipTitleItem177.Text = "Print Row Headers"
        ToolTipItem177.LeftIndent = 6
        ToolTipItem177.Text = "Drucken Bereich Zeilenköpfe."
        SuperToolTip177.Items.Add(ToolTipTitleItem177)
        SuperToolTip177.Items.Add(ToolTipItem177)
        SuperToolTip177.MaxWidth = 210
        Me.CommandBarItem98.SuperTip = SuperToolTip177
        Me.CommandBarItem99.Caption = "Spaltenbereich auf jeder Seite"
        Me.CommandBarItem99.Command = CType(203, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem99.Enabled = False
        Me.CommandBarItem99.Id = 121
        Me.CommandBarItem99.Name = "CommandBarItem99"
        Me.CommandBarItem99.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip178.FixedTooltipWidth = True
        ToolTipTitleItem178.Text = "Druckbereich Spalte auf jeder Seite"
        ToolTipItem178.LeftIndent = 6
        ToolTipItem178.Text = "Spaltenbereich auf jeder Seite drucken."
        SuperToolTip178.Items.Add(ToolTipTitleItem178)
        SuperToolTip178.Items.Add(ToolTipItem178)
        SuperToolTip178.MaxWidth = 210
        Me.CommandBarItem99.SuperTip = SuperToolTip178
        Me.CommandBarItem100.Caption = "Zeilenbereich auf jeder Seite"
        Me.CommandBarItem100.Command = CType(204, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem100.Enabled = False
        Me.CommandBarItem100.Id = 122
        Me.CommandBarItem100.Name = "CommandBarItem100"
        Me.CommandBarItem100.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip179.FixedTooltipWidth = True
        ToolTipTitleItem179.Text = "Print Row Area On Every Page"
        ToolTipItem179.LeftIndent = 6
        ToolTipItem179.Text = "Print row area on every page."
        SuperToolTip179.Items.Add(ToolTipTitleItem179)
        SuperToolTip179.Items.Add(ToolTipItem179)
        SuperToolTip179.MaxWidth = 210
        Me.CommandBarItem100.SuperTip = SuperToolTip179
        Me.CommandBarItem101.Caption = "Load..."
        Me.CommandBarItem101.Command = CType(176, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem101.Enabled = False
        Me.CommandBarItem101.Id = 123
        Me.CommandBarItem101.Name = "CommandBarItem101"
        Me.CommandBarItem101.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip180.FixedTooltipWidth = True
        ToolTipTitleItem180.Text = "Laden"
        ToolTipItem180.LeftIndent = 6
        ToolTipItem180.Text = "Ein Diagramm aus einer XML-Datei laden."
        SuperToolTip180.Items.Add(ToolTipTitleItem180)
        SuperToolTip180.Items.Add(ToolTipItem180)
        SuperToolTip180.MaxWidth = 210
        Me.CommandBarItem101.SuperTip = SuperToolTip180
        Me.CommandBarItem102.Caption = "Speichern..."
        Me.CommandBarItem102.Command = CType(177, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem102.Enabled = False
        Me.CommandBarItem102.Id = 124
        Me.CommandBarItem102.Name = "CommandBarItem102"
        Me.CommandBarItem102.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        SuperToolTip181.FixedTooltipWidth = True
        ToolTipTitleItem181.Text = "Speichern"
        ToolTipItem181.LeftIndent = 6
        ToolTipItem181.Text = "Ein Diagramm in eine XML-Datei speichern."
        SuperToolTip181.Items.Add(ToolTipTitleItem181)
        SuperToolTip181.Items.Add(ToolTipItem181)
        SuperToolTip181.MaxWidth = 210
        Me.CommandBarItem102.SuperTip = SuperToolTip181
        Me.CommandBarItem103.Caption = "Run Designer"
        Me.CommandBarItem103.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.RunChartDesigner
        Me.CommandBarItem103.Enabled = False
        Me.CommandBarItem103.Id = 125
        Me.CommandBarItem103.Name = "CommandBarItem103"
        SuperToolTip182.FixedTooltipWidth = True
        ToolTipTitleItem182.Text = "Run Designer"
        ToolTipItem182.LeftIndent = 6
        ToolTipItem182.Text = "Run the Chart Designer that allows creating and editing properties of a chart and " &
    "its elements."
        SuperToolTip182.Items.Add(ToolTipTitleItem182)
        SuperToolTip182.Items.Add(ToolTipItem182)
        SuperToolTip182.MaxWidth = 210
        Me.CommandBarItem103.SuperTip = SuperToolTip182
        Me.CommandBarItem104.Caption = "Datenquelle hinzufügen"
        Me.CommandBarItem104.Command = CType(175, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem104.Enabled = False
        Me.CommandBarItem104.Id = 126
        Me.CommandBarItem104.Name = "CommandBarItem104"
        SuperToolTip183.FixedTooltipWidth = True
        ToolTipTitleItem183.Text = "Datenquelle hinzufügen"
        ToolTipItem183.LeftIndent = 6
        ToolTipItem183.Text = "Set up a data source for a chart."
        SuperToolTip183.Items.Add(ToolTipTitleItem183)
        SuperToolTip183.Items.Add(ToolTipItem183)
        SuperToolTip183.MaxWidth = 210
        Me.CommandBarItem104.SuperTip = SuperToolTip183
        Me.CommandBarItem105.ActAsDropDown = True
        Me.CommandBarItem105.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.CommandBarItem105.Caption = "Palette"
        Me.CommandBarItem105.Command = CType(192, DevExpress.XtraReports.UserDesigner.ReportCommand)
        Me.CommandBarItem105.Enabled = False
        Me.CommandBarItem105.Id = 127
        Me.CommandBarItem105.Name = "CommandBarItem105"
        SuperToolTip184.FixedTooltipWidth = True
        ToolTipTitleItem184.Text = "Palette"
        ToolTipItem184.LeftIndent = 6
        ToolTipItem184.Text = "Wählen Sie eine Palette für die Malerei eine Diagrammreihe."
        SuperToolTip184.Items.Add(ToolTipTitleItem184)
        SuperToolTip184.Items.Add(ToolTipItem184)
        SuperToolTip184.MaxWidth = 210
        Me.CommandBarItem105.SuperTip = SuperToolTip184
    End Sub
End Class
End Namespace
