Namespace My.Resources
Partial Public Class LocalizationReportDesigner
    Inherits Global.System.Object

    Public Shared ReadOnly Property ReportStringId_Gallery_NewFolder() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Gallery_NewFolder", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_GroupSort_AddGroup() As String
        Get
            Return ResourceManager.GetString("ReportStringId.GroupSort_AddGroup", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_GroupSort_AddSort() As String
        Get
            Return ResourceManager.GetString("ReportStringId.GroupSort_AddSort", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_GroupSort_Delete() As String
        Get
            Return ResourceManager.GetString("ReportStringId.GroupSort_Delete", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_GroupSort_MoveDown() As String
        Get
            Return ResourceManager.GetString("ReportStringId.GroupSort_MoveDown", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_GroupSort_MoveUp() As String
        Get
            Return ResourceManager.GetString("ReportStringId.GroupSort_MoveUp", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ApplyChangesQuestion() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ApplyChangesQuestion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_CannotObtainDataColumns() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_CannotObtainDataColumns", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_CreateReportInstance() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_CreateReportInstance", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_CreateSomeInstance() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_CreateSomeInstance", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_CyclicBookmarks() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_CyclicBookmarks", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_DontSupportMulticolumn() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_DontSupportMulticolumn", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_DuplicatedNameUsage() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_DuplicatedNameUsage", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ErrorTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ErrorTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_FileContentCorrupted() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_FileContentCorrupted", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_FileCorrupted() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_FileCorrupted", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_FileNotFound() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_FileNotFound", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_FillDataError() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_FillDataError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_GroupSortNoDataSource() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_GroupSortNoDataSource", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_GroupSortWarning() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_GroupSortWarning", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_IncorrectArgument() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_IncorrectArgument", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_IncorrectBandType() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_IncorrectBandType", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_IncorrectPadding() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_IncorrectPadding", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidCondition() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidCondition", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidDrillDownControl() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidDrillDownControl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidExpression() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidExpression", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidExpressionEx() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidExpressionEx", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidInsertControlOperation() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidInsertControlOperation", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidLeaderSymbolForXrTocLevel() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidLeaderSymbolForXrTocLevel", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidMethodCall() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidMethodCall", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidNameUsage() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidNameUsage", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidOperationForInheritedReport() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidOperationForInheritedReport", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidReportSource() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidReportSource", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidXrTocInstance() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidXrTocInstance", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_InvalidXrTocInstanceInBand() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_InvalidXrTocInstanceInBand", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_LargeText() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_LargeText", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_NoBookmarksWereFoundInReportForXrToc() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_NoBookmarksWereFoundInReportForXrToc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_NoCustomFunction() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_NoCustomFunction", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_NotEnoughMemoryToPaint() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_NotEnoughMemoryToPaint", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ParameterBindingValueTypeMismatch() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ParameterBindingValueTypeMismatch", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_PlacingXrTocIntoIncorrectContainer() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_PlacingXrTocIntoIncorrectContainer", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ReportImporting() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ReportImporting", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ReservedNameUsage() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ReservedNameUsage", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptCodeIsNotCorrect() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptCodeIsNotCorrect", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptCompilationError() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptCompilationError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptError() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptExecutionError() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptExecutionError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptingPermissionErrorMessage() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptingPermissionErrorMessage", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ScriptLoadingError() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ScriptLoadingError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_SerializationErrorTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_SerializationErrorTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_ShapeRotationToolTip() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_ShapeRotationToolTip", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_SuspiciousCodeLoading() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_SuspiciousCodeLoading", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_SuspiciousCodeLoadingCanceled() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_SuspiciousCodeLoadingCanceled", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningControlsAreOutOfColumnPrintingArea() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningControlsAreOutOfColumnPrintingArea", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningControlsAreOutOfMargin() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningControlsAreOutOfMargin", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningControlsAreOverlapped() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningControlsAreOverlapped", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningFontNameCantBeEmpty() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningFontNameCantBeEmpty", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveBand() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveBand", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveBands() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveBands", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveCalculatedFields() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveCalculatedFields", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveFormattingRules() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveFormattingRules", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveParameters() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveParameters", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningRemoveStyles() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningRemoveStyles", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WarningUnsavedReports() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WarningUnsavedReports", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_Msg_WrongReportClassName() As String
        Get
            Return ResourceManager.GetString("ReportStringId.Msg_WrongReportClassName", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_NewParameterEditorForm_DataAdapter() As String
        Get
            Return ResourceManager.GetString("ReportStringId.NewParameterEditorForm_DataAdapter", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_NewParameterEditorForm_DataMember() As String
        Get
            Return ResourceManager.GetString("ReportStringId.NewParameterEditorForm_DataMember", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_NewParameterEditorForm_DataSource() As String
        Get
            Return ResourceManager.GetString("ReportStringId.NewParameterEditorForm_DataSource", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_NewParameterEditorForm_DisplayMember() As String
        Get
            Return ResourceManager.GetString("ReportStringId.NewParameterEditorForm_DisplayMember", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_NewParameterEditorForm_ValueMember() As String
        Get
            Return ResourceManager.GetString("ReportStringId.NewParameterEditorForm_ValueMember", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PanelDesignMsg() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PanelDesignMsg", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_GroupMain_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_GroupMain_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_GroupMain_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_GroupMain_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_GroupPrinting_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_GroupPrinting_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_GroupPrinting_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_GroupPrinting_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemAppearances_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemAppearances_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemAppearances_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemAppearances_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemFields_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemFields_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemFields_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemFields_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemLayout_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemLayout_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemLayout_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemLayout_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemSettings_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemSettings_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridForm_ItemSettings_Description() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridForm_ItemSettings_Description", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Appearances_DescriptionText() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Appearances_DescriptionText", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Fields_ColumnsText() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Fields_ColumnsText", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Fields_DescriptionText1() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Fields_DescriptionText1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Fields_DescriptionText2() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Fields_DescriptionText2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Layouts_DescriptionText() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Layouts_DescriptionText", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Layouts_SelectorCaption1() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Layouts_SelectorCaption1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PivotGridFrame_Layouts_SelectorCaption2() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PivotGridFrame_Layouts_SelectorCaption2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_PrintableComponentContainerDesignMsg() As String
        Get
            Return ResourceManager.GetString("ReportStringId.PrintableComponentContainerDesignMsg", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_Designer() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_Designer", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_HtmlView() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_HtmlView", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_NoReportStatus() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_NoReportStatus", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_Preview() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_Preview", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_ReportStatus() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_ReportStatus", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RepTabCtl_Scripts() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RepTabCtl_Scripts", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddCalculatedField_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddCalculatedField_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddCalculatedField_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddCalculatedField_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddCalculatedField_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddCalculatedField_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddNewDataSource_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddNewDataSource_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddNewDataSource_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddNewDataSource_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddNewDataSource_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddNewDataSource_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddParameter_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddParameter_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddParameter_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddParameter_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AddParameter_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AddParameter_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignBottom_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignBottom_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignBottom_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignBottom_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignBottom_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignBottom_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignHorizontalCenters_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignHorizontalCenters_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignHorizontalCenters_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignHorizontalCenters_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignHorizontalCenters_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignHorizontalCenters_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignLeft_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignLeft_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignLeft_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignLeft_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignLeft_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignLeft_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignRight_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignRight_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignRight_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignRight_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignRight_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignRight_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignToGrid_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignToGrid_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignToGrid_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignToGrid_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignToGrid_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignToGrid_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignTop_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignTop_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignTop_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignTop_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignTop_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignTop_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignVerticalCenters_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignVerticalCenters_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignVerticalCenters_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignVerticalCenters_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_AlignVerticalCenters_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_AlignVerticalCenters_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BackColor_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BackColor_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BackColor_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BackColor_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BackColor_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BackColor_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeAutoModule_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeAutoModule_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeAutoModule_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeAutoModule_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeAutoModule_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeAutoModule_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeShowText_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeShowText_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeShowText_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeShowText_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeShowText_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeShowText_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeSymbology_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeSymbology_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeSymbology_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeSymbology_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BarCodeSymbology_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BarCodeSymbology_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderBottom_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderBottom_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderBottom_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderBottom_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderBottom_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderBottom_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderColor_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderColor_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderColor_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderColor_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderColor_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderColor_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderDashStyle_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderDashStyle_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderDashStyle_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderDashStyle_STipContent", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderDashStyle_STipTitle() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderDashStyle_STipTitle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderLeft_Caption() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderLeft_Caption", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderLeft_STipContent() As String
        Get
            Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderLeft_STipContent", resourceCulture)
        End Get
    End Property

End Class
End Namespace
