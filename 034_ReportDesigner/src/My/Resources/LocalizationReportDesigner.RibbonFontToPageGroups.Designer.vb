Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Public Class LocalizationReportDesigner

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontBold_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontBold_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontItalic_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontItalic_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontItalic_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontItalic_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontItalic_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontItalic_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontName_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontName_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontName_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontName_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontSize_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontSize_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontSize_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontSize_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontStrikeout_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontStrikeout_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontStrikeout_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontStrikeout_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontStrikeout_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontStrikeout_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontUnderline_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontUnderline_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontUnderline_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontUnderline_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontUnderline_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontUnderline_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ForeColor_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ForeColor_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ForeColor_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ForeColor_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ForeColor_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_ForeColor_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeImageType_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeImageType_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeDark_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeDark_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeDark_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeDark_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeDark_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeDark_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeLight_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeLight_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeLight_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeLight_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_GaugeViewThemeLight_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_GaugeViewThemeLight_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceConcatenate_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceConcatenate_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceConcatenate_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceConcatenate_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceConcatenate_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceConcatenate_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceDecrease_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceDecrease_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceDecrease_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceDecrease_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceDecrease_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceDecrease_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceIncrease_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceIncrease_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceIncrease_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceIncrease_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceIncrease_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceIncrease_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceMakeEqual_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceMakeEqual_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceMakeEqual_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceMakeEqual_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HorizSpaceMakeEqual_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HorizSpaceMakeEqual_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlBackward_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlBackward_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlBackward_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlBackward_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlBackward_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlBackward_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlFind_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlFind_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlFind_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlFind_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlFind_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlFind_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlForward_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlForward_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlForward_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlForward_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlForward_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlForward_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlHome_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlHome_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlHome_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlHome_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlHome_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlHome_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlPageText() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlPageText", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlRefresh_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlRefresh_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlRefresh_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlRefresh_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_HtmlRefresh_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_HtmlRefresh_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyCenter_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyCenter_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyCenter_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyCenter_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyCenter_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyCenter_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyJustify_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyJustify_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyJustify_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyJustify_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyJustify_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyJustify_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyLeft_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyLeft_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyLeft_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyLeft_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyLeft_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyLeft_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyRight_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyRight_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyRight_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyRight_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_JustifyRight_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_JustifyRight_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelAutoWidth_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelAutoWidth_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelAutoWidth_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelAutoWidth_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelAutoWidth_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelAutoWidth_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanGrow_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanGrow_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanGrow_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanGrow_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanGrow_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanGrow_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanShrink_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanShrink_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanShrink_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanShrink_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelCanShrink_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelCanShrink_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelWordWrap_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelWordWrap_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelWordWrap_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelWordWrap_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_LabelWordWrap_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_LabelWordWrap_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_MorePaperSizes_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_MorePaperSizes_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReport_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReport_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReport_Description() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReport_Description", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReport_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReport_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReport_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReport_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReportWizard_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReportWizard_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReportWizard_Description() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReportWizard_Description", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReportWizard_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReportWizard_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NewReportWizard_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NewReportWizard_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NoStyles_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NoStyles_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_NoStyles_Description() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_NoStyles_Description", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_OpenFile_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_OpenFile_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_OpenFile_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_OpenFile_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_OpenFile_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_OpenFile_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Page_Home() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Home", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Page_Layout() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Layout", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Page_Page() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Page", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Page_Scripts() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_Scripts", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Page_View() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_Page_View", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_BarCode() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_BarCode", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_CharacterComb() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_CharacterComb", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Chart() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Chart", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Gauge() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Gauge", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_PivotGrid() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_PivotGrid", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Shape() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Shape", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Sparkline() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Sparkline", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Table() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Table", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageCategory_Text() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageCategory_Text", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageColor_Caption() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageColor_Caption", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageColor_STipContent() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageColor_STipContent", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageColor_STipTitle() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageColor_STipTitle", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Alignment() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Alignment", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Annotations() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Annotations", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Appearance() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Appearance", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Arrange() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Arrange", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Arranging() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Arranging", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Behavior() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Behavior", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Borders() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Borders", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_CellSize() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_CellSize", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Chart() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Chart", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Clipboard() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Clipboard", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Data() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Data", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Delete() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Delete", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Design() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Design", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Distribute() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Distribute", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Edit() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Edit", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Font() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Font", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_HtmlNavigation() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_HtmlNavigation", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Insert() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Insert", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Layout() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Layout", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Merge() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Merge", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_PageSetup() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_PageSetup", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_PivotFields() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_PivotFields", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_PivotGrid() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_PivotGrid", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_PivotPrintOptions() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_PivotPrintOptions", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Report() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Report", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Scripts() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Scripts", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Select() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Select", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Series() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Series", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Show() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Show", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_SizeAndLayout() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_SizeAndLayout", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Snapping() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Snapping", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_PageGroup_Sparkline() As String
            Get
                Return LocalizationReportDesigner.ResourceManager.GetString("ReportStringId.RibbonXRDesign_PageGroup_Sparkline", LocalizationReportDesigner.resourceCulture)
            End Get
        End Property
    End Class
End Namespace
