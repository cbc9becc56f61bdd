Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class LocalizationDataPrinting
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ReportDesigner.LocalizationDataPrinting", GetType(LocalizationDataPrinting).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_BarText_MainMenu() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.BarText_MainMenu", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_BarText_StatusBar() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.BarText_StatusBar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_BarText_Toolbar() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.BarText_Toolbar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Button_Apply() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Button_Apply", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Button_Cancel() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Button_Cancel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Button_Help() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Button_Help", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Button_Ok() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Button_Ok", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditorCategories_DateTime() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditorCategories_DateTime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditorCategories_Letters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditorCategories_Letters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditorCategories_Numeric() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditorCategories_Numeric", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_Date() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_Date", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_FixedPoint() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_FixedPoint", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_FixedPointPositive() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_FixedPointPositive", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_Image() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_Image", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_ImageAndSignature() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_ImageAndSignature", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_Integer() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_Integer", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_IntegerPositive() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_IntegerPositive", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_OnlyLatinLetters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_OnlyLatinLetters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_OnlyLetters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_OnlyLetters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_OnlyLowercaseLetters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_OnlyLowercaseLetters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_OnlyUppercaseLetters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_OnlyUppercaseLetters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EditingFieldEditors_Signature() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EditingFieldEditors_Signature", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_EMail_From() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.EMail_From", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmationDoesNotMatchForm_Msg() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmationDoesNotMatchForm_Msg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmOpenPasswordForm_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmOpenPasswordForm_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmOpenPasswordForm_Name() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmOpenPasswordForm_Name", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmOpenPasswordForm_Note() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmOpenPasswordForm_Note", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmPermissionsPasswordForm_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmPermissionsPasswordForm_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmPermissionsPasswordForm_Name() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmPermissionsPasswordForm_Name", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ConfirmPermissionsPasswordForm_Note() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ConfirmPermissionsPasswordForm_Note", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_CsvSeparator_UsingSystem() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_CsvSeparator_UsingSystem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxExportWatermarks() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxExportWatermarks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxKeepRowHeight() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxKeepRowHeight", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_DocxTableLayout() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_DocxTableLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlCharacterSet() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlCharacterSet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlEmbedImagesInHTML() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlEmbedImagesInHTML", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlExportMode_DifferentFiles() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlExportMode_DifferentFiles", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlExportWatermarks() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlExportWatermarks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlPageBorderColor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlPageBorderColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlPageBorderWidth() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlPageBorderWidth", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlRemoveSecondarySymbols() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlRemoveSecondarySymbols", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlTableLayout() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlTableLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_HtmlTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_HtmlTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageExportMode_DifferentFiles() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageExportMode_DifferentFiles", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageFormat() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImagePageBorderColor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImagePageBorderColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImagePageBorderWidth() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImagePageBorderWidth", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImagePageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImagePageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_ImageResolution() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_ImageResolution", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_NativeFormatCompressed() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_NativeFormatCompressed", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfACompatibility() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfACompatibility", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfACompatibility_None() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfACompatibility_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfACompatibility_PdfA1b() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfACompatibility_PdfA1b", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfACompatibility_PdfA2b() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfACompatibility_PdfA2b", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfACompatibility_PdfA3b() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfACompatibility_PdfA3b", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfChangingPermissions_AnyExceptExtractingPages() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfChangingPermissions_AnyExceptExtractingPages", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfChangingPermissions_CommentingFillingSigning() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfChangingPermissions_CommentingFillingSigning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfChangingPermissions_FillingSigning() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfChangingPermissions_FillingSigning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfChangingPermissions_InsertingDeletingRotating() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfChangingPermissions_InsertingDeletingRotating", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfChangingPermissions_None() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfChangingPermissions_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfConvertImagesToJpeg() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfConvertImagesToJpeg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfDocumentApplication() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfDocumentApplication", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfDocumentAuthor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfDocumentAuthor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfDocumentKeywords() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfDocumentKeywords", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfDocumentSubject() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfDocumentSubject", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfDocumentTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfDocumentTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfExportEditingFieldsToAcroForms() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfExportEditingFieldsToAcroForms", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality_High() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality_High", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality_Highest() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality_Highest", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality_Low() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality_Low", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality_Lowest() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality_Lowest", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfImageQuality_Medium() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfImageQuality_Medium", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfNeverEmbeddedFonts() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfNeverEmbeddedFonts", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPasswordSecurityOptions() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPasswordSecurityOptions", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPasswordSecurityOptions_DocumentOpenPassword() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPasswordSecurityOptions_DocumentOpenPassword", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPasswordSecurityOptions_None() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPasswordSecurityOptions_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPasswordSecurityOptions_Permissions() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPasswordSecurityOptions_Permissions", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPrintingPermissions_HighResolution() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPrintingPermissions_HighResolution", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPrintingPermissions_LowResolution() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPrintingPermissions_LowResolution", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfPrintingPermissions_None() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfPrintingPermissions_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfShowPrintDialogOnOpen() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfShowPrintDialogOnOpen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignature_EmptyCertificate() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignature_EmptyCertificate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignature_Issuer() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignature_Issuer", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignature_ValidRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignature_ValidRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions_Certificate() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions_Certificate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions_ContactInfo() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions_ContactInfo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions_Location() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions_Location", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions_None() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_PdfSignatureOptions_Reason() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_PdfSignatureOptions_Reason", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_RtfExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_RtfExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_RtfExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_RtfExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_RtfExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_RtfExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_RtfExportWatermarks() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_RtfExportWatermarks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_RtfPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_RtfPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextEncoding() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextEncoding", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextExportMode_Text() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextExportMode_Text", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextExportMode_Value() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextExportMode_Value", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextQuoteStringsWithSeparators() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextQuoteStringsWithSeparators", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextSeparator() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextSeparator", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_TextSeparator_TabAlias() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_TextSeparator_TabAlias", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsExportHyperlinks() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsExportHyperlinks", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsExportMode_DifferentFiles() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsExportMode_DifferentFiles", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsRawDataMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsRawDataMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsSheetName() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsSheetName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsShowGridLines() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsShowGridLines", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsxExportMode() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsxExportMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsxExportMode_DifferentFiles() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsxExportMode_DifferentFiles", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsxExportMode_SingleFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsxExportMode_SingleFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsxExportMode_SingleFilePageByPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsxExportMode_SingleFilePageByPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XlsxPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XlsxPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression_Fast() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression_Fast", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression_Maximum() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression_Maximum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression_Normal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression_Normal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression_NotCompressed() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression_NotCompressed", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsCompression_SuperFast() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsCompression_SuperFast", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentCategory() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentCategory", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentCreator() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentCreator", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentDescription() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentDescription", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentKeywords() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentKeywords", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentSubject() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentSubject", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsDocumentVersion() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsDocumentVersion", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOption_XpsPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOption_XpsPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionCsv() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionCsv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionDocx() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionDocx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionHtml() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionHtml", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionImage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionImage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionMht() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionMht", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionNativeOptions() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionNativeOptions", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionPdf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionPdf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionRtf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionRtf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionTxt() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionTxt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionXls() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionXls", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionXlsx() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionXlsx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ExportOptionsForm_CaptionXps() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ExportOptionsForm_CaptionXps", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_FolderBrowseDlg_ExportDirectory() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.FolderBrowseDlg_ExportDirectory", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_BottomMargin() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_BottomMargin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_Inch() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_Inch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_LeftMargin() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_LeftMargin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_Millimeter() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_Millimeter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_RightMargin() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_RightMargin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Margin_TopMargin() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Margin_TopMargin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_BackgrColor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_BackgrColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Background() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Background", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Copy() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Copy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_CsvDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_CsvDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_DocxDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_DocxDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Exit() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Exit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Export() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Export", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_File() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_File", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_GraphicDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_GraphicDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_HtmDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_HtmDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_MhtDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_MhtDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_PageLayout() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_PageLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_PageSetup() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_PageSetup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_PdfDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_PdfDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Print() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Print", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_PrintDirect() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_PrintDirect", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_PrintSelection() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_PrintSelection", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_RtfDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_RtfDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Send() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Send", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_TxtDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_TxtDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_View() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_View", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ViewContinuous() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ViewContinuous", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ViewFacing() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ViewFacing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ViewStatusbar() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ViewStatusbar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ViewToolbar() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ViewToolbar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_Watermark() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_Watermark", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_XlsDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_XlsDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_XlsxDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_XlsxDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ZoomPageWidth() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ZoomPageWidth", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ZoomTextWidth() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ZoomTextWidth", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ZoomTwoPages() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ZoomTwoPages", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MenuItem_ZoomWholePage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MenuItem_ZoomWholePage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_MPForm_Lbl_Pages() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.MPForm_Lbl_Pages", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_BigBitmapToCreate() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_BigBitmapToCreate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_BigFileToCreate() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_BigFileToCreate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_BigFileToCreateJPEG() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_BigFileToCreateJPEG", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CannotAccessFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CannotAccessFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CannotExportToDocx() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CannotExportToDocx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CannotFindFile() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CannotFindFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CannotLoadDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CannotLoadDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CantFitBarcodeToControlBounds() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CantFitBarcodeToControlBounds", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CreatingDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CreatingDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_CustomDrawWarning() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_CustomDrawWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_EmptyDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_EmptyDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_EmptyUsefulPageSizeError() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_EmptyUsefulPageSizeError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_ErrorTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_ErrorTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_ExportingDocument() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_ExportingDocument", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_FileAlreadyExists() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_FileAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_FileDoesNotContainValidXml() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_FileDoesNotContainValidXml", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_FileDoesNotHavePrnxExtension() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_FileDoesNotHavePrnxExtension", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_FileReadOnly() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_FileReadOnly", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_FontInvalidNumber() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_FontInvalidNumber", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_GoToNonExistentPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_GoToNonExistentPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_IncompatibleBarcodeSettings() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_IncompatibleBarcodeSettings", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_IncompatibleLogoQRCodeSettings() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_IncompatibleLogoQRCodeSettings", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_IncorrectPageRange() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_IncorrectPageRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_IncorrectZoomFactor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_IncorrectZoomFactor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvalidatePath() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvalidatePath", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvalidBarcodeData() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvalidBarcodeData", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvalidBarcodeText() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvalidBarcodeText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvalidBarcodeTextFormat() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvalidBarcodeTextFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvalidMeasurement() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvalidMeasurement", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_InvPropName() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_InvPropName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_NeedPrinter() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_NeedPrinter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_NoDifferentFilesInStream() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_NoDifferentFilesInStream", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_NoParameters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_NoParameters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_NotSupportedFont() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_NotSupportedFont", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_NotSupportedFontException() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_NotSupportedFontException", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_OpenFileQuestion() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_OpenFileQuestion", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_OpenFileQuestionCaption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_OpenFileQuestionCaption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_PageMarginsWarning() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_PageMarginsWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_PathTooLong() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_PathTooLong", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_Search_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_Search_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_SeparatorCannotBeEmptyString() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_SeparatorCannotBeEmptyString", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_UnavailableNetPrinter() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_UnavailableNetPrinter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_WaitingForParameterValues() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_WaitingForParameterValues", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_WrongPageSettings() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_WrongPageSettings", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_WrongPrinter() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_WrongPrinter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_WrongPrinting() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_WrongPrinting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_XlsMoreThanMaxColumns() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_XlsMoreThanMaxColumns", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_XlsMoreThanMaxRows() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_XlsMoreThanMaxRows", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_XlsxMoreThanMaxColumns() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_XlsxMoreThanMaxColumns", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_Msg_XlsxMoreThanMaxRows() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.Msg_XlsxMoreThanMaxRows", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_NetworkPrinterFormat() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.NetworkPrinterFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_NoneString() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.NoneString", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_OpenFileDialog_Filter() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.OpenFileDialog_Filter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_OpenFileDialog_Title() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.OpenFileDialog_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageDate() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageDate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageNumber() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageNumber", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageNumberOfTotal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageNumberOfTotal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageTime() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageTime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageTotal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageTotal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PageInfo_PageUserName() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PageInfo_PageUserName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParameterLookUpSettingsNoLookUp() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParameterLookUpSettingsNoLookUp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParametersRequest_AllMultiValuesFormat() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParametersRequest_AllMultiValuesFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParametersRequest_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParametersRequest_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParametersRequest_NullValuePrompt() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParametersRequest_NullValuePrompt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParametersRequest_Reset() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParametersRequest_Reset", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ParametersRequest_Submit() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ParametersRequest_Submit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PreviewForm_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PreviewForm_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrintDialog_Duplex_Horizontal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrintDialog_Duplex_Horizontal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrintDialog_Duplex_Simplex() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrintDialog_Duplex_Simplex", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrintDialog_Duplex_Vertical() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrintDialog_Duplex_Vertical", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Busy() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Busy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_DoorOpen() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_DoorOpen", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_DriverUpdateNeeded() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_DriverUpdateNeeded", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Error() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Error", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Initializing() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Initializing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_IOActive() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_IOActive", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_ManualFeed() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_ManualFeed", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_NotAvailable() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_NotAvailable", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_NoToner() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_NoToner", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Offline() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Offline", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_OutOfMemory() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_OutOfMemory", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_OutputBinFull() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_OutputBinFull", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PagePunt() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PagePunt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PaperJam() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PaperJam", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PaperOut() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PaperOut", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PaperProblem() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PaperProblem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Paused() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Paused", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PendingDeletion() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PendingDeletion", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_PowerSave() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_PowerSave", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Printing() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Printing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Processing() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Processing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Ready() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Ready", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_ServerOffline() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_ServerOffline", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_ServerUnknown() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_ServerUnknown", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_TonerLow() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_TonerLow", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_UserIntervention() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_UserIntervention", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_Waiting() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_Waiting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_PrinterStatus_WarmingUp() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.PrinterStatus_WarmingUp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ClosePreview_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ClosePreview_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ClosePreview_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ClosePreview_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ClosePreview_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ClosePreview_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Customize_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Customize_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Customize_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Customize_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Customize_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Customize_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_DocumentMap_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_DocumentMap_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_DocumentMap_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_DocumentMap_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_DocumentMap_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_DocumentMap_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_EditPageHF_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_EditPageHF_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_EditPageHF_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_EditPageHF_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_EditPageHF_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_EditPageHF_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportCsv_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportCsv_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportCsv_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportCsv_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportCsv_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportCsv_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportCsv_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportCsv_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportDocx_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportDocx_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportDocx_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportDocx_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportDocx_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportDocx_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportDocx_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportDocx_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportFile_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportFile_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportFile_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportFile_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportFile_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportFile_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportGraphic_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportGraphic_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportGraphic_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportGraphic_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportGraphic_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportGraphic_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportGraphic_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportGraphic_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportHtm_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportHtm_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportHtm_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportHtm_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportHtm_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportHtm_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportHtm_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportHtm_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportMht_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportMht_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportMht_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportMht_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportMht_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportMht_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportMht_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportMht_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportPdf_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportPdf_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportPdf_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportPdf_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportPdf_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportPdf_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportPdf_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportPdf_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportRtf_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportRtf_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportRtf_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportRtf_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportRtf_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportRtf_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportRtf_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportRtf_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportTxt_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportTxt_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportTxt_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportTxt_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportTxt_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportTxt_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportTxt_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportTxt_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXls_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXls_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXls_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXls_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXls_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXls_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXls_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXls_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXlsx_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXlsx_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXlsx_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXlsx_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXlsx_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXlsx_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXlsx_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXlsx_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXps_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXps_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ExportXps_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ExportXps_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_FillBackground_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_FillBackground_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_FillBackground_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_FillBackground_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_FillBackground_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_FillBackground_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Find_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Find_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Find_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Find_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Find_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Find_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMargins_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMargins_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsModerate_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsModerate_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsModerate_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsModerate_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsNarrow_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsNarrow_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsNarrow_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsNarrow_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsNormal_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsNormal_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsNormal_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsNormal_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsWide_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsWide_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageMarginsWide_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageMarginsWide_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageOrientationLandscape_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageOrientationLandscape_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageOrientationLandscape_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageOrientationLandscape_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageOrientationPortrait_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageOrientationPortrait_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PageOrientationPortrait_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PageOrientationPortrait_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_GalleryItem_PaperSize_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_GalleryItem_PaperSize_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HandTool_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HandTool_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HandTool_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HandTool_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HandTool_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HandTool_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HighlightEditingFields_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HighlightEditingFields_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HighlightEditingFields_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HighlightEditingFields_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_HighlightEditingFields_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_HighlightEditingFields_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Magnifier_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Magnifier_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Magnifier_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Magnifier_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Magnifier_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Magnifier_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_MultiplePages_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_MultiplePages_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_MultiplePages_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_MultiplePages_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_MultiplePages_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_MultiplePages_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Open_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Open_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Open_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Open_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Open_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Open_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Background() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Background", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Close() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Close", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Document() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Document", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Export() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Export", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Navigation() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Navigation", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_PageSetup() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_PageSetup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_PageSetup_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_PageSetup_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_PageSetup_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_PageSetup_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Print() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Print", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageGroup_Zoom() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Zoom", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageMargins_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageMargins_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageMargins_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageMargins_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageMargins_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageMargins_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageOrientation_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageOrientation_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageOrientation_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageOrientation_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageOrientation_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageOrientation_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageSetup_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageSetup_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageSetup_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageSetup_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageSetup_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageSetup_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PageText() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PageText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PaperSize_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PaperSize_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PaperSize_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PaperSize_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PaperSize_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PaperSize_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Parameters_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Parameters_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Parameters_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Parameters_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Parameters_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Parameters_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Pointer_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Pointer_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Pointer_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Pointer_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Pointer_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Pointer_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Print_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Print_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Print_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Print_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Print_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Print_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PrintDirect_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PrintDirect_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PrintDirect_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PrintDirect_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_PrintDirect_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_PrintDirect_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Save_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Save_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Save_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Save_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Save_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Save_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Scale_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Scale_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Scale_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Scale_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Scale_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Scale_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendCsv_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendCsv_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendCsv_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendCsv_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendCsv_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendCsv_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendCsv_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendCsv_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendDocx_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendDocx_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendDocx_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendDocx_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendDocx_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendDocx_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendDocx_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendDocx_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendFile_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendFile_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendFile_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendFile_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendFile_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendFile_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendGraphic_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendGraphic_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendGraphic_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendGraphic_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendGraphic_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendGraphic_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendGraphic_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendGraphic_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendMht_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendMht_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendMht_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendMht_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendMht_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendMht_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendMht_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendMht_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendPdf_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendPdf_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendPdf_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendPdf_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendPdf_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendPdf_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendPdf_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendPdf_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendRtf_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendRtf_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendRtf_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendRtf_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendRtf_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendRtf_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendRtf_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendRtf_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendTxt_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendTxt_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendTxt_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendTxt_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendTxt_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendTxt_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendTxt_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendTxt_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXls_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXls_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXls_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXls_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXls_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXls_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXls_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXls_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXlsx_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXlsx_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXlsx_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXlsx_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXlsx_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXlsx_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXlsx_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXlsx_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXps_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXps_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_SendXps_Description() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_SendXps_Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowFirstPage_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowFirstPage_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowFirstPage_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowFirstPage_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowFirstPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowFirstPage_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowLastPage_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowLastPage_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowLastPage_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowLastPage_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowLastPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowLastPage_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowNextPage_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowNextPage_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowNextPage_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowNextPage_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowNextPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowNextPage_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowPrevPage_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowPrevPage_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowPrevPage_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowPrevPage_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ShowPrevPage_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ShowPrevPage_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Thumbnails_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Thumbnails_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Thumbnails_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Thumbnails_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Thumbnails_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Thumbnails_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Watermark_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Watermark_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Watermark_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Watermark_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Watermark_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Watermark_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Zoom_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Zoom_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Zoom_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Zoom_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_Zoom_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_Zoom_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomExact_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomExact_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomIn_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomIn_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomIn_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomIn_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomIn_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomIn_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomOut_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomOut_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomOut_STipContent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomOut_STipContent", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_RibbonPreview_ZoomOut_STipTitle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.RibbonPreview_ZoomOut_STipTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterBmp() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterBmp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterCsv() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterCsv", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterDocx() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterDocx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterEmf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterEmf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterGif() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterGif", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterHtm() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterHtm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterJpeg() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterJpeg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterMht() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterMht", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterNativeFormat() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterNativeFormat", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterPdf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterPdf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterPng() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterPng", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterRtf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterRtf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterTiff() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterTiff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterTxt() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterTxt", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterWmf() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterWmf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterXls() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterXls", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterXlsx() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterXlsx", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_FilterXps() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_FilterXps", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SaveDlg_Title() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SaveDlg_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_PageInfo() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_PageInfo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_PageNone() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_PageNone", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_PageOfPages() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_PageOfPages", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_PageOfPagesHint() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_PageOfPagesHint", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_TTip_Stop() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_TTip_Stop", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_SB_ZoomFactor() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.SB_ZoomFactor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ScalePopup_AdjustTo() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ScalePopup_AdjustTo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ScalePopup_FitTo() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ScalePopup_FitTo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ScalePopup_NormalSize() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ScalePopup_NormalSize", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ScalePopup_PagesWide() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ScalePopup_PagesWide", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_ScrollingInfo_Page() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.ScrollingInfo_Page", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Backgr() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Backgr", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Close() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Close", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Customize() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Customize", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_EditPageHF() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_EditPageHF", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Export() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Export", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_FirstPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_FirstPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_HandTool() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_HandTool", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_HighlightEditingFields() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_HighlightEditingFields", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_LastPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_LastPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Magnifier() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Magnifier", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Map() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Map", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_MultiplePages() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_MultiplePages", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_NextPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_NextPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Open() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Open", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_PageSetup() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_PageSetup", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Parameters() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Parameters", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_PreviousPage() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_PreviousPage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Print() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Print", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_PrintDirect() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_PrintDirect", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Save() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Save", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Scale() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Scale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Search() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Search", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Send() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Send", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Thumbnails() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Thumbnails", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Watermark() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Watermark", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_Zoom() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_Zoom", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_ZoomIn() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_ZoomIn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_TB_TTip_ZoomOut() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.TB_TTip_ZoomOut", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WaitForm_Caption() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WaitForm_Caption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WatermarkTypePicture() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WatermarkTypePicture", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WatermarkTypeText() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WatermarkTypeText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Direction_BackwardDiagonal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Direction_BackwardDiagonal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Direction_ForwardDiagonal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Direction_ForwardDiagonal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Direction_Horizontal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Direction_Horizontal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Direction_Vertical() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Direction_Vertical", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_HorzAlign_Center() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_HorzAlign_Center", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_HorzAlign_Left() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_HorzAlign_Left", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_HorzAlign_Right() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_HorzAlign_Right", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_ImageClip() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_ImageClip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_ImageStretch() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_ImageStretch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_ImageZoom() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_ImageZoom", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_PictureDlg_Title() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_PictureDlg_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_VertAlign_Bottom() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_VertAlign_Bottom", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_VertAlign_Middle() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_VertAlign_Middle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_VertAlign_Top() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_VertAlign_Top", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Asap() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Asap", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Confidential() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Confidential", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Copy() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Copy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_DoNotCopy() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_DoNotCopy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Draft() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Draft", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Evaluation() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Evaluation", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Original() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Original", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Personal() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Personal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Sample() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Sample", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_TopSecret() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_TopSecret", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PreviewStringId_WMForm_Watermark_Urgent() As String
            Get
                Return ResourceManager.GetString("PreviewStringId.WMForm_Watermark_Urgent", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
