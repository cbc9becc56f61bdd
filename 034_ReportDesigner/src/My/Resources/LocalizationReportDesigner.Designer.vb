Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Partial Public Class LocalizationReportDesigner

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ReportDesigner.LocalizationReportDesigner", GetType(LocalizationReportDesigner).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Band.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandCollectionEditor_Band() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandCollectionEditor_Band", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SubBand.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandCollectionEditor_SubBand() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandCollectionEditor_SubBand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to UnboundDetailReport.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandCollectionEditor_UnboundDetailReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandCollectionEditor_UnboundDetailReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to VerticalBand.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandCollectionEditor_VerticalBand() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandCollectionEditor_VerticalBand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quantity Per Page.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandDsg_QuantityPerPage() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandDsg_QuantityPerPage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quantity Per Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BandDsg_QuantityPerReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BandDsg_QuantityPerReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Binding:.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BCForm_Lbl_Binding() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BCForm_Lbl_Binding", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Property:.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BCForm_Lbl_Property() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BCForm_Lbl_Property", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This binding contains incorrect data.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingMapperForm_InvalidBindingWarning() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingMapperForm_InvalidBindingWarning", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show only &apos;Bindings with Invalid or Empty DataSource Property Value&apos;.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingMapperForm_ShowOnlyInvalidBindings() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingMapperForm_ShowOnlyInvalidBindings", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The &apos;DataMember&apos; property value of the {0} component has one of the following incorrect formats: &apos;{1}&apos;, &apos;{2}&apos;..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingsConverter_ComponentHasWrongDataMemberFormat() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingsConverter_ComponentHasWrongDataMemberFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This Report contains a CustomSummary binding that cannot be converted to a report variable and used as &apos;{0}&apos; property value..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingsConverter_CustomSummaryNotSupportedFormat() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingsConverter_CustomSummaryNotSupportedFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The &apos;DataSource&apos; property value assigned to the &apos;{0}&apos; formatting rule has an incorrect format. It should be in the following format: &apos;{1}&apos;..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingsConverter_FormattingRuleHasWrongDataSourceFormat() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingsConverter_FormattingRuleHasWrongDataSourceFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The &apos;Value&apos; property value assigned to the &apos;{0}&apos; formatting rule is incorrect. Values should be in the following format: &apos;{1}&apos;..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_BindingsConverter_FormattingRuleHasWrongValueFormat() As String
            Get
                Return ResourceManager.GetString("ReportStringId.BindingsConverter_FormattingRuleHasWrongValueFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Appearance.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatAppearance() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatAppearance", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Behavior.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatBehavior() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatBehavior", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Data.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatData() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Design.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatDesign() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatDesign", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Elements.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatElements() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatElements", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatLayout() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatLayout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Navigation.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatNavigation() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatNavigation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Options.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatOptions() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatOptions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Page Settings.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatPageSettings() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatPageSettings", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Parameters.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatParameters() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatParameters", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Printing.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatPrinting() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatPrinting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Report Data.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatReportData() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatReportData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Structure.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatStructure() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatStructure", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to User Designer.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_CatUserDesigner() As String
            Get
                Return ResourceManager.GetString("ReportStringId.CatUserDesigner", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add Formatting Rule....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddFormattingRule() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddFormattingRule", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add Gallery Folder....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddGalleryFolder() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddGalleryFolder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add Style....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddStyle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddStyle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add SubBand.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddSubBand() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddSubBand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add To Gallery....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddToGallery() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddToGallery", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add To Report Components....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddToReportComponents() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddToReportComponents", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add To Report Style Sheet....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AddToReportStyleSheet() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AddToReportStyleSheet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Align To Grid.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AlignToGrid() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AlignToGrid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Apply Layout To Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ApplyLayoutToReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ApplyLayoutToReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assign Even Style To Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AssignEvenStyleToXRControl() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AssignEvenStyleToXRControl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assign Odd Style To Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AssignOddStyleToXRControl() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AssignOddStyleToXRControl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Assign Style To Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_AssignStyleToXRControl() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_AssignStyleToXRControl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Move Band Down.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_BandMoveDown() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_BandMoveDown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Move Band Up.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_BandMoveUp() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_BandMoveUp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bottom Margin.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_BottomMargin() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_BottomMargin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bring To Front....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_BringToFront() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_BringToFront", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear Formatting Rules.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ClearFormattingRules() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ClearFormattingRules", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear Styles.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ClearStyles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ClearStyles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clone Selected Formatting Rule.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_CloneFormattingRule() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_CloneFormattingRule", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clone Style....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_CloneStyle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_CloneStyle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Commands.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Commands() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Commands", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Copy() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Copy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy Gallery Item.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_CopyGalleryItem() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_CopyGalleryItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cut.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Cut() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Cut", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cut Gallery Item.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_CutGalleryItem() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_CutGalleryItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Delete() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Delete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete Formatting Rule.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_DeleteFormattingRule() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_DeleteFormattingRule", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete Gallery Item.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_DeleteGalleryItem() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_DeleteGalleryItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete Style.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_DeleteStyle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_DeleteStyle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Detail.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Detail() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Detail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Detail Report.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_DetailReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_DetailReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Edit Formatting Rules....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_EditFormattingRules() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_EditFormattingRules", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Edit Styles....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_EditStyles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_EditStyles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fit To Container.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_FitBoundsToContainer() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_FitBoundsToContainer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fit To Text.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_FitBoundsToText() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_FitBoundsToText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fit Text To Bounds.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_FitTextToBounds() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_FitTextToBounds", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Group Footer.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_GroupFooter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_GroupFooter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Group Header.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_GroupHeader() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_GroupHeader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Insert Band.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_InsertBand() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_InsertBand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Insert Detail Report....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_InsertDetailReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_InsertDetailReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Insert Unbound Detail Report..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_InsertUnboundDetailReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_InsertUnboundDetailReport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Insert Vertical Band.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_InsertVerticalBand() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_InsertVerticalBand", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Load Gallery....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_LoadGallery() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_LoadGallery", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Page Footer.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_PageFooter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_PageFooter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Page Header.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_PageHeader() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_PageHeader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Paste.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Paste() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Paste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Paste Gallery Item.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_PasteGalleryItem() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_PasteGalleryItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Properties.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_Properties() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_Properties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Purge Formatting Rules.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_PurgeFormattingRules() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_PurgeFormattingRules", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Purge Styles.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_PurgeStyles() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_PurgeStyles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rename Gallery Item....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_RenameGalleryItem() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_RenameGalleryItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Report Footer.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ReportFooter() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ReportFooter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Report Header.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ReportHeader() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ReportHeader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear RTF Content.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_RtfClear() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_RtfClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Load...
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_RtfLoad() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_RtfLoad", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save Gallery As....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_SaveGalleryAs() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_SaveGalleryAs", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select Controls with Formatting Rule.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_SelectControlsWithFormattingRule() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_SelectControlsWithFormattingRule", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select Controls with Style.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_SelectControlsWithStyle() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_SelectControlsWithStyle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Send To Back....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_SendToBack() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_SendToBack", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Convert To Labels.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableConvertToLabels() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableConvertToLabels", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Table.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDelete() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cell.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDeleteCell() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDeleteCell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Column.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDeleteColumn() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDeleteColumn", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Row.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDeleteRow() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDeleteRow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Distribute Columns Evenly.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDistributeColumnsEvenly() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDistributeColumnsEvenly", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Distribute Rows Evenly.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableDistributeRowsEvenly() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableDistributeRowsEvenly", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Insert Table.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsert() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsert", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cells.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsertCell() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsertCell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Column To Left.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsertColumnToLeft() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsertColumnToLeft", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Column To Right.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsertColumnToRight() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsertColumnToRight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Row Above.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsertRowAbove() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsertRowAbove", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Row Below.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TableInsertRowBelow() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TableInsertRowBelow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Top Margin.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_TopMargin() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_TopMargin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical Detail.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_VerticalDetail() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_VerticalDetail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical Header.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_VerticalHeader() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_VerticalHeader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical Total.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_VerticalTotal() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_VerticalTotal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to View Code....
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Cmd_ViewCode() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Cmd_ViewCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Height: {0} {1}.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_DesignerStatus_Height() As String
            Get
                Return ResourceManager.GetString("ReportStringId.DesignerStatus_Height", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Location: {0} {1}.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_DesignerStatus_Location() As String
            Get
                Return ResourceManager.GetString("ReportStringId.DesignerStatus_Location", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Size: {0} {1}.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_DesignerStatus_Size() As String
            Get
                Return ResourceManager.GetString("ReportStringId.DesignerStatus_Size", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Width: {0} {1}.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_DesignerStatus_Width() As String
            Get
                Return ResourceManager.GetString("ReportStringId.DesignerStatus_Width", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save File.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Dlg_SaveFile_Title() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Dlg_SaveFile_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Condition Editor.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ConditionCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ConditionCaption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Arguments_PageCount() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Arguments_PageCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Currently printed page number..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Arguments_PageIndex() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Arguments_PageIndex", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This object allows you to access each field declaratively..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_FieldsPrefix() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_FieldsPrefix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns an integer that represents the ARGB color of the XRColor object.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Argb() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Argb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the average value of an expression evaluated for all rows..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Avg() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Avg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the count of rows that evaluate to True..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Count() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Count", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Checks whether an object value returned by the corresponding query is present in the current data source (DataSource and DataMember properties)..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Exists() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Exists", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the maximum value of an expression evaluated for all rows..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Max() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Max", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the minimum value of an expression evaluated for all rows..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Min() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Min", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns an XRColor structure that represents the RGB/named color..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Rgb() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Rgb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the single value of an expression evaluated for the current row..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Single() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Single", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the sum of the results of an expression evaluated for all rows..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_Sum() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_Sum", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the average value of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryAvg() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryAvg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the count of rows that evaluate to True, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryCount() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the average value of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDAvg() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDAvg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the count of rows that evaluate to True, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDCount() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the standard deviation of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDStdDev() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDStdDev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the standard deviation of the population of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDStdDevP() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDStdDevP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the sum of the results of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDSum() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDSum", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the variance of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDVar() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDVar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the variance of the population of an expression evaluated for all rows, based on the specified range, condition and null values handling option..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryDVarP() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryDVarP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the maximum value of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryMax() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryMax", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the median of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryMedian() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryMedian", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the minimum value of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryMin() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryMin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Outputs a numeric value evaluated for the current row, as a percentage of a numeric value evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryPercentage() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryPercentage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to A function that corresponds to &apos;line numbers&apos;, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryRecordNumber() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryRecordNumber", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the &apos;running total&apos; of an expression as evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryRunningSum() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryRunningSum", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the standard deviation of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryStdDev() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryStdDev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the standard deviation of the population of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryStdDevP() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryStdDevP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the sum of the results of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummarySum() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummarySum", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the variance of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryVar() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryVar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Returns the variance of the population of an expression evaluated for all rows, based on the specified range and condition..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_Description_Function_SummaryVarP() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_Description_Function_SummaryVarP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Expression Editor.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ExpressionCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ExpressionCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Expression Summary Editor.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ExpressionSummaryCaption() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ExpressionSummaryCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to These fields can be used to display current field values..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_FieldDescription() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_FieldDescription", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fields.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_Fields() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_Fields", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Functions.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_FunctionSummary() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_FunctionSummary", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Report Items.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_ReportItems() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_ReportItems", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Values.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_Values() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_Values", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Variables.
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_Variables() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_Variables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sequential number of the current row..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_Variables_CurrentRowIndex_Description() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_Variables_CurrentRowIndex_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Number of records in the report, or in a subreport or detail report band that are in scope..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_ExpressionEditor_ItemInfo_Variables_RowCount_Description() As String
            Get
                Return ResourceManager.GetString("ReportStringId.ExpressionEditor_ItemInfo_Variables_RowCount_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Only one formatting rule can be active at one time..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_FRSForm_Msg_MoreThanOneRule() As String
            Get
                Return ResourceManager.GetString("ReportStringId.FRSForm_Msg_MoreThanOneRule", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No conditional formatting rule is selected..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_FRSForm_Msg_NoRuleSelected() As String
            Get
                Return ResourceManager.GetString("ReportStringId.FRSForm_Msg_NoRuleSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The current layout will be applied to the report..
        '''</summary>
        Public Shared ReadOnly Property ReportStringId_Gallery_Msg_ApplyLayoutToReport() As String
            Get
                Return ResourceManager.GetString("ReportStringId.Gallery_Msg_ApplyLayoutToReport", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
