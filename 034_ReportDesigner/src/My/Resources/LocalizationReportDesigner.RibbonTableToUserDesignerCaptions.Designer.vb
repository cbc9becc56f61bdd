Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Public Class LocalizationReportDesigner
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteColumn_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteColumn_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteColumn_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteColumn_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteColumn_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteColumn_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteRow_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteRow_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteRow_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteRow_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteRow_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteRow_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteTable_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteTable_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteTable_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteTable_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDeleteTable_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDeleteTable_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeColumnsEvenly_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeColumnsEvenly_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeColumnsEvenly_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeColumnsEvenly_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeColumnsEvenly_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeColumnsEvenly_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeRowsEvenly_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeRowsEvenly_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeRowsEvenly_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeRowsEvenly_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableDistributeRowsEvenly_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableDistributeRowsEvenly_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToLeft_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToLeft_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToLeft_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToLeft_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToLeft_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToLeft_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToRight_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToRight_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToRight_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToRight_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertColumnToRight_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertColumnToRight_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowAbove_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowAbove_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowAbove_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowAbove_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowAbove_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowAbove_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowBelow_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowBelow_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowBelow_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowBelow_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableInsertRowBelow_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableInsertRowBelow_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableMergeCells_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableMergeCells_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableMergeCells_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableMergeCells_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableMergeCells_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableMergeCells_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectColumn_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectColumn_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectColumn_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectColumn_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectColumn_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectColumn_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectRow_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectRow_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectRow_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectRow_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectRow_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectRow_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectTable_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectTable_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectTable_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectTable_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSelectTable_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSelectTable_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSplitCells_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSplitCells_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSplitCells_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSplitCells_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_TableSplitCells_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_TableSplitCells_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ToolboxControlsPage() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ToolboxControlsPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Undo_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Undo_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Undo_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Undo_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Undo_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Undo_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ValidateScripts_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ValidateScripts_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ValidateScripts_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ValidateScripts_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignBottom_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignBottom_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignBottom_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignBottom_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignBottom_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignBottom_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignMiddle_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignMiddle_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignMiddle_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignMiddle_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignMiddle_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignMiddle_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignTop_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignTop_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignTop_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignTop_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertAlignTop_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertAlignTop_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceConcatenate_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceConcatenate_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceConcatenate_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceConcatenate_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceConcatenate_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceConcatenate_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceDecrease_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceDecrease_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceDecrease_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceDecrease_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceDecrease_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceDecrease_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceIncrease_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceIncrease_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceIncrease_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceIncrease_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceIncrease_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceIncrease_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceMakeEqual_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceMakeEqual_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceMakeEqual_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceMakeEqual_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_VertSpaceMakeEqual_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_VertSpaceMakeEqual_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Windows_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Windows_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Windows_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Windows_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Windows_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Windows_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Zoom_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Zoom_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Zoom_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Zoom_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Zoom_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Zoom_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomExact_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomExact_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomIn_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomIn_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomIn_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomIn_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomIn_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomIn_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomOut_Caption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomOut_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomOut_STipContent() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomOut_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ZoomOut_STipTitle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ZoomOut_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ClickValidate() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ClickValidate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ErrorColumn() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ErrorColumn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ErrorDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ErrorDescription", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ErrorLine() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ErrorLine", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_NewString() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_NewString", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ScriptHasBeenChanged() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ScriptHasBeenChanged", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_ScriptsAreValid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_ScriptsAreValid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_ScriptEditor_Validate() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ScriptEditor_Validate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Height() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Height", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Horizontal_Pitch() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Horizontal_Pitch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Number_Across() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Number_Across", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Number_Down() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Number_Down", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Side_Margins() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Side_Margins", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Top_Margin() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Top_Margin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Vertical_Pitch() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Vertical_Pitch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SR_Width() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SR_Width", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_FileFilter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_FileFilter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_InvalidFileFormat() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_InvalidFileFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_MoreThanOneStyle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_MoreThanOneStyle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_NoStyleSelected() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_NoStyleSelected", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_SelectedStylesText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_SelectedStylesText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SSForm_Msg_StyleNamePreviewPostfix() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SSForm_Msg_StyleNamePreviewPostfix", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Capt_Format() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Capt_Format", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Capt_Tasks() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Capt_Tasks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_Bands() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_Bands", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_Checked() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_Checked", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ColumnCount() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ColumnCount", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ColumnLayout() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ColumnLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ColumnMode() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ColumnMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ColumnSpacing() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ColumnSpacing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ColumnWidth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ColumnWidth", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_DataBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_DataBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_ExpressionBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_ExpressionBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_FieldArea() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_FieldArea", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_FormatString() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_FormatString", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_Height() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_Height", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_HtmlDataBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_HtmlDataBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_HtmlExpressionBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_HtmlExpressionBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_MailMerge() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_MailMerge", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_PreviewRowCount() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_PreviewRowCount", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_RtfDataBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_RtfDataBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_RtfExpressionBinding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_RtfExpressionBinding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_SummaryFunc() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_SummaryFunc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_STag_Name_SummaryRunning() As String
            Get
                Return ResourceManager.GetString("ReportStringId.STag_Name_SummaryRunning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_SubreportDesigner_EditParameterBindings() As String
            Get
                Return ResourceManager.GetString("ReportStringId.SubreportDesigner_EditParameterBindings", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignBottoms() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignBottoms", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignCenters() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignCenters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignLefts() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignLefts", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignMiddles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignMiddles", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignRights() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignRights", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignToGrid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_AlignTops() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_AlignTops", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_BackGroundColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_BackGroundColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_CenterInFormHorizontally() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_CenterInFormHorizontally", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_CenterInFormVertically() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_CenterInFormVertically", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Close() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Close", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Copy() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Copy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Cut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Cut", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Delete() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Delete", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_Exit() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_Exit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_FontBold() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_FontBold", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_FontItalic() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_FontItalic", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_FontUnderline() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_FontUnderline", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_ForegroundColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_ForegroundColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReportStringId_UD_Capt_FormattingToolbarName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_Capt_FormattingToolbarName", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
