Option Strict Off
Option Explicit On

Namespace My.Resources

    Partial Public Class LocalizationReportDesigner

        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatForeColor() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatForeColor", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatItalic() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatItalic", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatJustify() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatJustify", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_FormatUnderline() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_FormatUnderline", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_HorizSpaceConcatenate() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_HorizSpaceConcatenate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_HorizSpaceDecrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_HorizSpaceDecrease", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_HorizSpaceIncrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_HorizSpaceIncrease", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_HorizSpaceMakeEqual() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_HorizSpaceMakeEqual", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_ItemDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_ItemDescription", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_Redo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_Redo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_SendToBack() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_SendToBack", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_SizeToControl() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_SizeToControl", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_SizeToControlHeight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_SizeToControlHeight", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_SizeToControlWidth() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_SizeToControlWidth", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_SizeToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_SizeToGrid", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_TableDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_TableDescription", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_Undo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_Undo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_VertSpaceConcatenate() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_VertSpaceConcatenate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_VertSpaceDecrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_VertSpaceDecrease", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_VertSpaceIncrease() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_VertSpaceIncrease", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_TTip_VertSpaceMakeEqual() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_TTip_VertSpaceMakeEqual", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_XtraReportsPointerItemCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_XtraReportsPointerItemCaption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_UD_XtraReportsToolboxCategoryName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.UD_XtraReportsToolboxCategoryName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_About() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_About", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_AddFieldToArea() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_AddFieldToArea", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Bind() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Bind", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_ConvertToExpressions() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_ConvertToExpressions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Delete() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Delete", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_EditBands() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_EditBands", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_EditBindings() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_EditBindings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_EditGroupFields() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_EditGroupFields", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_EditText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_EditText", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Export() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Export", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_FormatString() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_FormatString", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Import() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Import", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Insert() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Insert", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_LoadReportTemplate() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_LoadReportTemplate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_ReportWizard() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_ReportWizard", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_RTFClear() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_RTFClear", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_RTFLoad() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_RTFLoad", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_RunDesigner() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_RunDesigner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_Save() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_Save", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Verb_SummaryWizard() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Verb_SummaryWizard", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_PageChooseFields_Msg() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_PageChooseFields_Msg", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_PageMapTemplateFields_DataSourceName() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_PageMapTemplateFields_DataSourceName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Azure() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Azure", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Blue() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Blue", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_ColdGrey() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_ColdGrey", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Coral() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Coral", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Cream() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Cream", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Custom() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Custom", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Grey() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Grey", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_JeansBlue() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_JeansBlue", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_LightBlue() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_LightBlue", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_LightGreen() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_LightGreen", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Mint() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Mint", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Raspberry() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Raspberry", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Red() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Red", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Violet() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Violet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_Wizard_ReportColorScheme_Yellow() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Wizard_ReportColorScheme_Yellow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_XRSubreport_NameInfo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.XRSubreport_NameInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_XRSubreport_NullReportSourceInfo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.XRSubreport_NullReportSourceInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_XRSubreport_ReportSourceInfo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.XRSubreport_ReportSourceInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_XRSubreport_ReportSourceUrlInfo() As String
            Get
                Return ResourceManager.GetString("ReportStringId.XRSubreport_ReportSourceUrlInfo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
