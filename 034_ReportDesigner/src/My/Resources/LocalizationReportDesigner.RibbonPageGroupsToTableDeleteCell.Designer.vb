Namespace My.Resources

    Partial Public Class LocalizationReportDesigner

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Styles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Styles", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Symbology() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Symbology", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_TextAlignment() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_TextAlignment", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Theme() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Theme", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_View() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_View", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Zoom() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Zoom", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageMargins_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageMargins_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageMargins_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageMargins_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageMargins_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageMargins_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageOrientation_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageOrientation_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageOrientation_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageOrientation_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageOrientation_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageOrientation_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageSize_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageSize_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageSize_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageSize_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageSize_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageSize_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageText", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageWatermark_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageWatermark_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageWatermark_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageWatermark_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageWatermark_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageWatermark_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PaperKind_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PaperKind_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Paste_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Paste_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Paste_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Paste_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Paste_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Paste_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddDataSource_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddDataSource_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddDataSource_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddDataSource_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddDataSource_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddDataSource_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddField_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddField_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddField_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddField_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridAddField_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridAddField_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnAreaOnEveryPage_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnAreaOnEveryPage_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnAreaOnEveryPage_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnAreaOnEveryPage_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnAreaOnEveryPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnAreaOnEveryPage_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnHeaders_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnHeaders_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnHeaders_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnHeaders_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridColumnHeaders_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridColumnHeaders_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridDataHeaders_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridDataHeaders_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridDataHeaders_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridDataHeaders_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridDataHeaders_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridDataHeaders_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridFilterHeaders_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridFilterHeaders_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridHorizontalLines_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridHorizontalLines_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridHorizontalLines_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridHorizontalLines_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridHorizontalLines_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridHorizontalLines_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRemoveField_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRemoveField_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRemoveField_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRemoveField_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRemoveField_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRemoveField_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowAreaOnEveryPage_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowAreaOnEveryPage_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowAreaOnEveryPage_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowAreaOnEveryPage_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowAreaOnEveryPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowAreaOnEveryPage_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowHeaders_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowHeaders_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowHeaders_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowHeaders_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRowHeaders_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRowHeaders_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRunDesigner_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRunDesigner_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRunDesigner_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRunDesigner_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridRunDesigner_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridRunDesigner_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridVerticalLines_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridVerticalLines_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridVerticalLines_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridVerticalLines_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PivotGridVerticalLines_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_PivotGridVerticalLines_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Redo_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Redo_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Redo_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Redo_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Redo_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Redo_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveAll_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveAll_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveAll_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveAll_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveAll_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveAll_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFile_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFile_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFile_Description() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFile_Description", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFile_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFile_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFile_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFile_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFileAs_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFileAs_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFileAs_Description() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFileAs_Description", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFileAs_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFileAs_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SaveFileAs_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SaveFileAs_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Scripts_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Scripts_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Scripts_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Scripts_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Scripts_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Scripts_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsCopy_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsCopy_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsCut_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsCut_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsPaste_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsPaste_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectControl_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectControl_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectControl_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectControl_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectControl_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectControl_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectEvent_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectEvent_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectEvent_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectEvent_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsSelectEvent_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsSelectEvent_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsValidate_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsValidate_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsValidate_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsValidate_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ScriptsValidate_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ScriptsValidate_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SendToBack_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SendToBack_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SendToBack_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SendToBack_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SendToBack_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SendToBack_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShapeStretch_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShapeStretch_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShapeStretch_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShapeStretch_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShapeStretch_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShapeStretch_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowDesignerTab_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowDesignerTab_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowDesignerTab_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowDesignerTab_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowDesignerTab_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowDesignerTab_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowExportWarnings_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowExportWarnings_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowExportWarnings_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowExportWarnings_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowExportWarnings_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowExportWarnings_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPreviewTab_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPreviewTab_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPreviewTab_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPreviewTab_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPreviewTab_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPreviewTab_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPrintingWarnings_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPrintingWarnings_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPrintingWarnings_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPrintingWarnings_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowPrintingWarnings_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowPrintingWarnings_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowScriptsTab_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowScriptsTab_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowScriptsTab_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowScriptsTab_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ShowScriptsTab_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ShowScriptsTab_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControl_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControl_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControl_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControl_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControl_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControl_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlHeight_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlHeight_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlHeight_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlHeight_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlHeight_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlHeight_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlWidth_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlWidth_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlWidth_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlWidth_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToControlWidth_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToControlWidth_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToGrid_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToGrid_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToGrid_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToGrid_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SizeToGrid_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SizeToGrid_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapLines_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapLines_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapLines_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapLines_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapLines_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapLines_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapToGrid_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapToGrid_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapToGrid_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapToGrid_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SnapToGrid_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SnapToGrid_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SparklineAddDataSource_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SparklineAddDataSource_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SparklineAddDataSource_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SparklineAddDataSource_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SparklineAddDataSource_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SparklineAddDataSource_STipTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_SparklineImageType_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_SparklineImageType_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_StatusBar_HtmlDone() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_StatusBar_HtmlDone", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_StatusBar_HtmlProcessing() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_StatusBar_HtmlProcessing", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteCell_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteCell_Caption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteCell_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteCell_STipContent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteCell_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteCell_STipTitle", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
