Namespace My.Resources
  
  Partial Public Class LocalizationReportDesigner
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderLeft_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderLeft_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderRight_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderRight_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderRight_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderRight_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderRight_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderRight_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersAll_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersAll_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersAll_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersAll_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersAll_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersAll_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersNone_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersNone_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersNone_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersNone_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BordersNone_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BordersNone_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderTop_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderTop_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderTop_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderTop_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderTop_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderTop_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderWidth_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderWidth_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderWidth_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderWidth_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BorderWidth_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BorderWidth_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BringToFront_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BringToFront_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BringToFront_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BringToFront_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_BringToFront_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_BringToFront_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterHorizontally_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterHorizontally_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterHorizontally_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterHorizontally_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterHorizontally_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterHorizontally_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterVertically_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterVertically_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterVertically_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterVertically_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CenterVertically_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CenterVertically_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoHeight_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoHeight_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoHeight_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoHeight_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoHeight_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoHeight_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoWidth_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoWidth_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoWidth_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoWidth_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellAutoWidth_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellAutoWidth_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHeight_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHeight_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHeight_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHeight_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHeight_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHeight_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHorizontalSpacing_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHorizontalSpacing_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHorizontalSpacing_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHorizontalSpacing_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellHorizontalSpacing_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellHorizontalSpacing_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellVerticalSpacing_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellVerticalSpacing_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellVerticalSpacing_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellVerticalSpacing_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellVerticalSpacing_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellVerticalSpacing_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellWidth_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellWidth_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellWidth_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellWidth_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CharacterCombCellWidth_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CharacterCombCellWidth_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddDataSource_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddDataSource_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddDataSource_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddDataSource_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddDataSource_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddDataSource_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddImageAnnotation_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddImageAnnotation_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddImageAnnotation_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddImageAnnotation_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddImageAnnotation_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddImageAnnotation_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewArea_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewArea_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewArea_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewArea_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewArea_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewArea_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewBar_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewBar_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewBar_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewBar_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewBar_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewBar_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewLine_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewLine_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewLine_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewLine_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewLine_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewLine_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewOther_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewOther_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewOther_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewOther_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewOther_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewOther_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewPieAndDoughnut_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRadarAndPolar_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRange_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRange_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRange_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRange_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddSeriesViewRange_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddSeriesViewRange_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddTextAnnotation_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddTextAnnotation_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddTextAnnotation_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddTextAnnotation_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAddTextAnnotation_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAddTextAnnotation_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartAppearanceName_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartAppearanceName_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartImageType_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartImageType_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartLoad_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartLoad_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartLoad_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartLoad_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartLoad_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartLoad_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartPaletteName_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartPaletteName_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartPaletteName_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartPaletteName_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartPaletteName_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartPaletteName_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveAnnotation_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveAnnotation_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveAnnotation_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveAnnotation_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveAnnotation_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveAnnotation_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveSeries_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveSeries_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveSeries_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveSeries_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRemoveSeries_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRemoveSeries_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRunDesigner_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRunDesigner_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRunDesigner_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRunDesigner_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartRunDesigner_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartRunDesigner_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartSave_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartSave_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartSave_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartSave_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ChartSave_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ChartSave_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Close_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Close_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Close_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Close_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Close_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Close_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ContextPage_Design() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Design", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ContextPage_Format() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Format", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ContextPage_Layout() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Layout", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ContextPage_Text() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_Text", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ContextPage_View() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ContextPage_View", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Copy_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Copy_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Copy_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Copy_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Copy_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Copy_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_CustomMargins_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_CustomMargins_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Cut_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Cut_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Cut_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Cut_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Cut_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Cut_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawGridLines_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawGridLines_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawGridLines_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawGridLines_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawGridLines_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawGridLines_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawWatermark_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawWatermark_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawWatermark_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawWatermark_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_DrawWatermark_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_DrawWatermark_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Exit_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Exit_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Exit_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Exit_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_Exit_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_Exit_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ExtractStyle_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ExtractStyle_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ExtractStyle_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ExtractStyle_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_ExtractStyle_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_ExtractStyle_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToContainer_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToContainer_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToContainer_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToContainer_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToContainer_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToContainer_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToText_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToText_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToText_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToText_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitBoundsToText_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitBoundsToText_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitTextToBounds_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitTextToBounds_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitTextToBounds_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitTextToBounds_STipContent", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FitTextToBounds_STipTitle() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FitTextToBounds_STipTitle", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontBold_Caption() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontBold_Caption", resourceCulture)
      End Get
    End Property
    
    Public Shared ReadOnly Property ReportStringId_RibbonXRDesign_FontBold_STipContent() As String
      Get
        Return ResourceManager.GetString("ReportStringId.RibbonXRDesign_FontBold_STipContent", resourceCulture)
      End Get
    End Property
    
  End Class
End Namespace
