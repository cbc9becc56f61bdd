Namespace My.Resources

    Partial Public Class LocalizationReportDesigner

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_JustifyCenter'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_JustifyCenter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_JustifyCenter", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_JustifyJustify'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_JustifyJustify() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_JustifyJustify", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_JustifyLeft'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_JustifyLeft() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_JustifyLeft", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_JustifyRight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_JustifyRight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_JustifyRight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_LayoutToolbarName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_LayoutToolbarName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_LayoutToolbarName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MainMenuName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MainMenuName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MainMenuName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MakeSameSizeBoth'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MakeSameSizeBoth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MakeSameSizeBoth", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MakeSameSizeHeight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MakeSameSizeHeight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MakeSameSizeHeight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MakeSameSizeSizeToGrid'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MakeSameSizeSizeToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MakeSameSizeSizeToGrid", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MakeSameSizeWidth'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MakeSameSizeWidth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MakeSameSizeWidth", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MdiCascade'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MdiCascade() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MdiCascade", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MdiTileHorizontal'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MdiTileHorizontal() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MdiTileHorizontal", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_MdiTileVertical'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_MdiTileVertical() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_MdiTileVertical", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_NewReport'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_NewReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_NewReport", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_NewWizardReport'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_NewWizardReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_NewWizardReport", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_OpenFile'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_OpenFile() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_OpenFile", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_OrderBringToFront'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_OrderBringToFront() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_OrderBringToFront", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_OrderSendToBack'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_OrderSendToBack() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_OrderSendToBack", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_Paste'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Paste() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Paste", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_Redo'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Redo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Redo", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SaveAll'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SaveAll() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SaveAll", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SaveFile'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SaveFile() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SaveFile", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SaveFileAs'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SaveFileAs() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SaveFileAs", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SelectAll'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SelectAll() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SelectAll", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SpacingDecrease'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SpacingDecrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SpacingDecrease", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SpacingIncrease'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SpacingIncrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SpacingIncrease", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SpacingMakeEqual'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SpacingMakeEqual() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SpacingMakeEqual", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_SpacingRemove'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_SpacingRemove() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_SpacingRemove", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_StatusBarName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_StatusBarName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_StatusBarName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_TabbedInterface'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_TabbedInterface() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_TabbedInterface", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_ToolbarName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ToolbarName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ToolbarName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_Undo'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Undo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Undo", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_Zoom'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Zoom() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Zoom", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_ZoomFactor'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ZoomFactor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ZoomFactor", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_ZoomIn'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ZoomIn() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ZoomIn", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_ZoomOut'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ZoomOut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ZoomOut", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Capt_ZoomToolbarName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ZoomToolbarName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ZoomToolbarName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_FormCaption'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_FormCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_FormCaption", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Align'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Align() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Align", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_CenterInForm'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_CenterInForm() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_CenterInForm", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_DockPanelsList'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_DockPanelsList() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_DockPanelsList", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Edit'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Edit() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Edit", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_File'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_File() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_File", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Font'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Font() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Font", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Format'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Format() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Format", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_HorizontalSpacing'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_HorizontalSpacing() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_HorizontalSpacing", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Justify'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Justify() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Justify", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_MakeSameSize'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_MakeSameSize() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_MakeSameSize", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Order'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Order() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Order", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_TabButtonsList'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_TabButtonsList() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_TabButtonsList", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_ToolbarsList'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_ToolbarsList() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_ToolbarsList", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_VerticalSpacing'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_VerticalSpacing() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_VerticalSpacing", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_View'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_View() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_View", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Group_Window'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Group_Window() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Group_Window", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignBottoms'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignBottoms() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignBottoms", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignCenters'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignCenters() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignCenters", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignLefts'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignLefts() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignLefts", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignMiddles'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignMiddles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignMiddles", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignRights'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignRights() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignRights", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignToGrid'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignToGrid", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_AlignTops'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_AlignTops() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_AlignTops", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_BackGroundColor'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_BackGroundColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_BackGroundColor", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_CenterInFormHorizontally'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_CenterInFormHorizontally() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_CenterInFormHorizontally", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_CenterInFormVertically'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_CenterInFormVertically() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_CenterInFormVertically", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Close'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Close() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Close", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Copy'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Copy() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Copy", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Cut'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Cut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Cut", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Delete'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Delete() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Delete", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Exit'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Exit() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Exit", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_FontBold'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_FontBold() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_FontBold", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_FontItalic'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_FontItalic() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_FontItalic", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_FontUnderline'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_FontUnderline() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_FontUnderline", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ForegroundColor'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ForegroundColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ForegroundColor", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_JustifyCenter'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_JustifyCenter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_JustifyCenter", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_JustifyJustify'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_JustifyJustify() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_JustifyJustify", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_JustifyLeft'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_JustifyLeft() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_JustifyLeft", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_JustifyRight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_JustifyRight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_JustifyRight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MakeSameSizeBoth'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MakeSameSizeBoth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MakeSameSizeBoth", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MakeSameSizeHeight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MakeSameSizeHeight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MakeSameSizeHeight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MakeSameSizeSizeToGrid'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MakeSameSizeSizeToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MakeSameSizeSizeToGrid", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MakeSameSizeWidth'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MakeSameSizeWidth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MakeSameSizeWidth", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MdiCascade'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MdiCascade() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MdiCascade", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MdiTileHorizontal'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MdiTileHorizontal() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MdiTileHorizontal", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_MdiTileVertical'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_MdiTileVertical() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_MdiTileVertical", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_NewReport'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_NewReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_NewReport", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_NewWizardReport'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_NewWizardReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_NewWizardReport", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_OpenFile'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_OpenFile() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_OpenFile", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_OrderBringToFront'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_OrderBringToFront() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_OrderBringToFront", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_OrderSendToBack'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_OrderSendToBack() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_OrderSendToBack", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Paste'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Paste() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Paste", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Redo'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Redo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Redo", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SaveAll'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SaveAll() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SaveAll", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SaveFile'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SaveFile() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SaveFile", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SaveFileAs'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SaveFileAs() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SaveFileAs", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SelectAll'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SelectAll() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SelectAll", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SpacingDecrease'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SpacingDecrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SpacingDecrease", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SpacingIncrease'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SpacingIncrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SpacingIncrease", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SpacingMakeEqual'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SpacingMakeEqual() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SpacingMakeEqual", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_SpacingRemove'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_SpacingRemove() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_SpacingRemove", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_TabbedInterface'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_TabbedInterface() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_TabbedInterface", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Undo'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Undo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Undo", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ViewBars'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ViewBars() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ViewBars", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ViewDockPanels'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ViewDockPanels() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ViewDockPanels", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ViewTabs'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ViewTabs() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ViewTabs", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_Zoom'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_Zoom() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_Zoom", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ZoomIn'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ZoomIn() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ZoomIn", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Hint_ZoomOut'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Hint_ZoomOut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Hint_ZoomOut", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ConvertBindings'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ConvertBindings() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ConvertBindings", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ConvertBindings_LinkText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ConvertBindings_LinkText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ConvertBindings_LinkText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ConvertBindings_RememberMyChoice'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ConvertBindings_RememberMyChoice() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ConvertBindings_RememberMyChoice", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ConvertBindingsCaption'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ConvertBindingsCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ConvertBindingsCaption", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_MdiReportChanged'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_MdiReportChanged() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_MdiReportChanged", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ReportChanged'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ReportChanged() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ReportChanged", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Msg_ReportSourceUrlNotFound'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Msg_ReportSourceUrlNotFound() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Msg_ReportSourceUrlNotFound", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_Menu_ItemExpression'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_Menu_ItemExpression() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_Menu_ItemExpression", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_NotSetText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_NotSetText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_NotSetText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabAppearance'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabAppearance() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabAppearance", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabBehavior'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabBehavior() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabBehavior", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabData'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabData() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabData", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabFavorites'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabFavorites() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabFavorites", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabFavorites_Description'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabFavorites_Description() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabFavorites_Description", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabFavorites_EmptyText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabFavorites_EmptyText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabFavorites_EmptyText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabMiscellaneous'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabMiscellaneous() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabMiscellaneous", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_PropertyGrid_TabProperties'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_PropertyGrid_TabProperties() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_PropertyGrid_TabProperties", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_ReportDesigner'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_ReportDesigner() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_ReportDesigner", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_SaveFileDialog_DialogFilter'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_SaveFileDialog_DialogFilter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_SaveFileDialog_DialogFilter", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ErrorList'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ErrorList() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ErrorList", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_FieldList'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_FieldList() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_FieldList", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_FieldList_AddNewDataSourceText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_FieldList_AddNewDataSourceText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_FieldList_AddNewDataSourceText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_FieldList_NonePickerNodeText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_FieldList_NonePickerNodeText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_FieldList_NonePickerNodeText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_FieldList_ProjectObjectsText'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_FieldList_ProjectObjectsText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_FieldList_ProjectObjectsText", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_GroupAndSort'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_GroupAndSort() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_GroupAndSort", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_PropertyGrid'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_PropertyGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_PropertyGrid", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportExplorer'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportExplorer() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportExplorer", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportExplorer_Components'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportExplorer_Components() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportExplorer_Components", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportExplorer_FormattingRules'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportExplorer_FormattingRules() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportExplorer_FormattingRules", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportExplorer_NullControl'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportExplorer_NullControl() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportExplorer_NullControl", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportExplorer_Styles'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportExplorer_Styles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportExplorer_Styles", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ReportGallery'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ReportGallery() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ReportGallery", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_Title_ToolBox'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_Title_ToolBox() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Title_ToolBox", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignBottom'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignBottom() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignBottom", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignHorizontalCenters'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignHorizontalCenters() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignHorizontalCenters", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignLeft'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignLeft() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignLeft", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignRight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignRight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignRight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignToGrid'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignToGrid", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignTop'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignTop() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignTop", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_AlignVerticalCenters'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_AlignVerticalCenters() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_AlignVerticalCenters", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_BringToFront'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_BringToFront() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_BringToFront", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_CenterHorizontally'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_CenterHorizontally() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_CenterHorizontally", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_CenterVertically'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_CenterVertically() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_CenterVertically", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_DataMemberDescription'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_DataMemberDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_DataMemberDescription", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_DataTypeDescription'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_DataTypeDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_DataTypeDescription", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_EditCopy'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_EditCopy() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_EditCopy", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_EditCut'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_EditCut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_EditCut", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_EditPaste'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_EditPaste() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_EditPaste", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FileOpen'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FileOpen() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FileOpen", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FileSave'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FileSave() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FileSave", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatAlignLeft'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatAlignLeft() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatAlignLeft", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatAlignRight'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatAlignRight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatAlignRight", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatBackColor'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatBackColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatBackColor", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatBold'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatBold() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatBold", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatCenter'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatCenter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatCenter", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatFontName'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatFontName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatFontName", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Returns the localized string for an item of the ReportStringId enumeration with the Id of 'UD_TTip_FormatFontSize'.
        '</summary>
        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatFontSize() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatFontSize", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
