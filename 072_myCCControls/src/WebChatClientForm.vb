' Declares the controls and per-window state of a chat client window built on a DevExpress
' XtraForm. The window holds two rich-edit editors, a full rich-edit ribbon, a status bar, action
' buttons, split panes, a ticket view, a comments grid and a boiler-plate list. The ribbon's
' command items act on one rich-edit control through the RichEditBarController. The repository
' items supply the in-place editors for the font, border and outline boxes. Private fields at the
' end keep the window's state: a conversation value fixed at construction, two mouse points beside
' a fixed distance, two mode flags, a switchboard form reference and a row handle.
Imports VellaTo.GeneralDefinitions
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Design
Imports DevExpress.XtraRichEdit.Forms.Design
Imports DevExpress.XtraRichEdit.UI
Imports DevExpress.XtraSpellChecker

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class WebChatClientForm
    Inherits XtraForm
    Implements IUITranslation

    ''' <summary>
    ''' This is the usual designer container for non-visual components. As a field it is Nothing
    ''' until assigned, so any code that disposes through it has to check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The feed editor and the one below are two separate RichEditControl instances, each with its
    ''' own document. Content, formatting and undo history in one never reach the other, so moving
    ''' text between them takes explicit document calls.
    ''' </summary>
    Friend WithEvents RichEditFeed As RichEditControl
    ''' <summary>
    ''' The bar controller binds to a single control through its Control setting. That assignment,
    ''' not these declarations, decides which of the two editors the ribbon commands act on.
    ''' </summary>
    Friend WithEvents RichEditMyText As RichEditControl
    ''' <summary>
    ''' The ribbon shows only the pages, groups and contextual categories added to its own
    ''' collections. Declaring a field below does not by itself put anything on screen.
    ''' </summary>
    Friend WithEvents MainRibbon As RibbonControl
    ''' <summary>
    ''' From here through the floating-object arrangement items, each field is a library class that
    ''' runs one fixed rich-edit command. The bar controller keeps their enabled and checked state
    ''' in step with the bound editor's selection, so they need no click handlers.
    ''' </summary>
    Friend WithEvents UndoItem1 As UndoItem
    Friend WithEvents RedoItem1 As RedoItem
    Friend WithEvents FileNewItem1 As FileNewItem
    Friend WithEvents FileOpenItem1 As FileOpenItem
    Friend WithEvents FileSaveItem1 As FileSaveItem
    Friend WithEvents FileSaveAsItem1 As FileSaveAsItem
    ''' <summary>
    ''' Quick print sends the document straight to the default printer. The print item opens a
    ''' dialog first, and preview renders the pages on screen instead of printing.
    ''' </summary>
    Friend WithEvents QuickPrintItem1 As QuickPrintItem
    Friend WithEvents PrintItem1 As PrintItem
    Friend WithEvents PrintPreviewItem1 As PrintPreviewItem
    ''' <summary>
    ''' Paste special asks for a format before pasting, while the plain paste item inserts the
    ''' clipboard contents directly.
    ''' </summary>
    Friend WithEvents PasteItem1 As PasteItem
    Friend WithEvents CutItem1 As CutItem
    Friend WithEvents CopyItem1 As CopyItem
    Friend WithEvents PasteSpecialItem1 As PasteSpecialItem
    ''' <summary>
    ''' A BarButtonGroup only arranges the item links placed in it as one compact row. It runs no
    ''' command of its own.
    ''' </summary>
    Friend WithEvents BarButtonGroup1 As BarButtonGroup
    ''' <summary>
    ''' This edit item gets its dropdown from RepositoryItemFontEdit1. The item and its repository
    ''' entry work as a pair: removing one leaves either a box with no editor or an editor with no
    ''' box.
    ''' </summary>
    Friend WithEvents ChangeFontNameItem1 As ChangeFontNameItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    ''' <summary>
    ''' This item is paired with RepositoryItemRichEditFontSizeEdit1 in the same way the font name
    ''' item is paired with its font editor.
    ''' </summary>
    Friend WithEvents ChangeFontSizeItem1 As ChangeFontSizeItem
    Friend WithEvents RepositoryItemRichEditFontSizeEdit1 As RepositoryItemRichEditFontSizeEdit
    Friend WithEvents FontSizeIncreaseItem1 As FontSizeIncreaseItem
    Friend WithEvents FontSizeDecreaseItem1 As FontSizeDecreaseItem
    Friend WithEvents BarButtonGroup2 As BarButtonGroup
    ''' <summary>
    ''' Each toggle shows a checked state taken from the formatting at the caret. Clicking it
    ''' applies or removes that format across the current selection.
    ''' </summary>
    Friend WithEvents ToggleFontBoldItem1 As ToggleFontBoldItem
    Friend WithEvents ToggleFontItalicItem1 As ToggleFontItalicItem
    Friend WithEvents ToggleFontUnderlineItem1 As ToggleFontUnderlineItem
    Friend WithEvents ToggleFontDoubleUnderlineItem1 As ToggleFontDoubleUnderlineItem
    Friend WithEvents ToggleFontStrikeoutItem1 As ToggleFontStrikeoutItem
    Friend WithEvents ToggleFontDoubleStrikeoutItem1 As ToggleFontDoubleStrikeoutItem
    Friend WithEvents ToggleFontSuperscriptItem1 As ToggleFontSuperscriptItem
    Friend WithEvents ToggleFontSubscriptItem1 As ToggleFontSubscriptItem
    Friend WithEvents BarButtonGroup3 As BarButtonGroup
    Friend WithEvents ChangeFontColorItem1 As ChangeFontColorItem
    Friend WithEvents ChangeFontBackColorItem1 As ChangeFontBackColorItem
    ''' <summary>
    ''' ChangeTextCaseItem is the dropdown parent, and the four case items after it are its entries.
    ''' Field order has no effect on that nesting, which comes from the links the parent holds.
    ''' </summary>
    Friend WithEvents ChangeTextCaseItem1 As ChangeTextCaseItem
    Friend WithEvents MakeTextUpperCaseItem1 As MakeTextUpperCaseItem
    Friend WithEvents MakeTextLowerCaseItem1 As MakeTextLowerCaseItem
    Friend WithEvents CapitalizeEachWordCaseItem1 As CapitalizeEachWordCaseItem
    Friend WithEvents ToggleTextCaseItem1 As ToggleTextCaseItem
    Friend WithEvents ClearFormattingItem1 As ClearFormattingItem
    Friend WithEvents BarButtonGroup4 As BarButtonGroup
    Friend WithEvents ToggleBulletedListItem1 As ToggleBulletedListItem
    Friend WithEvents ToggleNumberingListItem1 As ToggleNumberingListItem
    Friend WithEvents ToggleMultiLevelListItem1 As ToggleMultiLevelListItem
    Friend WithEvents BarButtonGroup5 As BarButtonGroup
    Friend WithEvents DecreaseIndentItem1 As DecreaseIndentItem
    Friend WithEvents IncreaseIndentItem1 As IncreaseIndentItem
    Friend WithEvents ToggleShowWhitespaceItem1 As ToggleShowWhitespaceItem
    Friend WithEvents BarButtonGroup6 As BarButtonGroup
    ''' <summary>
    ''' Paragraph alignment is a single value, so applying one of these four toggles replaces the
    ''' others. At most one shows as checked for a single paragraph.
    ''' </summary>
    Friend WithEvents ToggleParagraphAlignmentLeftItem1 As ToggleParagraphAlignmentLeftItem
    Friend WithEvents ToggleParagraphAlignmentCenterItem1 As ToggleParagraphAlignmentCenterItem
    Friend WithEvents ToggleParagraphAlignmentRightItem1 As ToggleParagraphAlignmentRightItem
    Friend WithEvents ToggleParagraphAlignmentJustifyItem1 As ToggleParagraphAlignmentJustifyItem
    Friend WithEvents BarButtonGroup7 As BarButtonGroup
    Friend WithEvents ChangeParagraphLineSpacingItem1 As ChangeParagraphLineSpacingItem
    Friend WithEvents SetSingleParagraphSpacingItem1 As SetSingleParagraphSpacingItem
    Friend WithEvents SetSesquialteralParagraphSpacingItem1 As SetSesquialteralParagraphSpacingItem
    Friend WithEvents SetDoubleParagraphSpacingItem1 As SetDoubleParagraphSpacingItem
    Friend WithEvents ShowLineSpacingFormItem1 As ShowLineSpacingFormItem
    Friend WithEvents AddSpacingBeforeParagraphItem1 As AddSpacingBeforeParagraphItem
    Friend WithEvents RemoveSpacingBeforeParagraphItem1 As RemoveSpacingBeforeParagraphItem
    Friend WithEvents AddSpacingAfterParagraphItem1 As AddSpacingAfterParagraphItem
    Friend WithEvents RemoveSpacingAfterParagraphItem1 As RemoveSpacingAfterParagraphItem
    Friend WithEvents ChangeParagraphBackColorItem1 As ChangeParagraphBackColorItem
    ''' <summary>
    ''' The style gallery is filled from the styles of the bound editor's document, so its contents
    ''' follow whatever document is loaded.
    ''' </summary>
    Friend WithEvents GalleryChangeStyleItem1 As GalleryChangeStyleItem
    Friend WithEvents FindItem1 As FindItem
    Friend WithEvents ReplaceItem1 As ReplaceItem
    ''' <summary>
    ''' InsertPageBreakItem21 is instance 1 of the type InsertPageBreakItem2, not a twenty-first
    ''' item. It and InsertPageBreakItem1 further down are different classes, so changing one leaves
    ''' the other untouched.
    ''' </summary>
    Friend WithEvents InsertPageBreakItem21 As InsertPageBreakItem2
    Friend WithEvents InsertTableItem1 As InsertTableItem
    Friend WithEvents InsertPictureItem1 As InsertPictureItem
    Friend WithEvents InsertFloatingPictureItem1 As InsertFloatingPictureItem
    Friend WithEvents InsertBookmarkItem1 As InsertBookmarkItem
    Friend WithEvents InsertHyperlinkItem1 As InsertHyperlinkItem
    Friend WithEvents EditPageHeaderItem1 As EditPageHeaderItem
    Friend WithEvents EditPageFooterItem1 As EditPageFooterItem
    Friend WithEvents InsertPageNumberItem1 As InsertPageNumberItem
    Friend WithEvents InsertPageCountItem1 As InsertPageCountItem
    Friend WithEvents InsertTextBoxItem1 As InsertTextBoxItem
    Friend WithEvents InsertSymbolItem1 As InsertSymbolItem
    ''' <summary>
    ''' Margin, orientation, paper and column items act on the section that contains the caret. A
    ''' document with several sections can therefore carry different settings in each.
    ''' </summary>
    Friend WithEvents ChangeSectionPageMarginsItem1 As ChangeSectionPageMarginsItem
    Friend WithEvents SetNormalSectionPageMarginsItem1 As SetNormalSectionPageMarginsItem
    Friend WithEvents SetNarrowSectionPageMarginsItem1 As SetNarrowSectionPageMarginsItem
    Friend WithEvents SetModerateSectionPageMarginsItem1 As SetModerateSectionPageMarginsItem
    Friend WithEvents SetWideSectionPageMarginsItem1 As SetWideSectionPageMarginsItem
    Friend WithEvents ShowPageMarginsSetupFormItem1 As ShowPageMarginsSetupFormItem
    Friend WithEvents ChangeSectionPageOrientationItem1 As ChangeSectionPageOrientationItem
    Friend WithEvents SetPortraitPageOrientationItem1 As SetPortraitPageOrientationItem
    Friend WithEvents SetLandscapePageOrientationItem1 As SetLandscapePageOrientationItem
    Friend WithEvents ChangeSectionPaperKindItem1 As ChangeSectionPaperKindItem
    Friend WithEvents ChangeSectionColumnsItem1 As ChangeSectionColumnsItem
    Friend WithEvents SetSectionOneColumnItem1 As SetSectionOneColumnItem
    Friend WithEvents SetSectionTwoColumnsItem1 As SetSectionTwoColumnsItem
    Friend WithEvents SetSectionThreeColumnsItem1 As SetSectionThreeColumnsItem
    Friend WithEvents ShowColumnsSetupFormItem1 As ShowColumnsSetupFormItem
    ''' <summary>
    ''' InsertBreakItem groups page, column and three kinds of section break. Section breaks start
    ''' new sections, which is how the per-section settings can differ within one document.
    ''' </summary>
    Friend WithEvents InsertBreakItem1 As InsertBreakItem
    Friend WithEvents InsertPageBreakItem1 As InsertPageBreakItem
    Friend WithEvents InsertColumnBreakItem1 As InsertColumnBreakItem
    Friend WithEvents InsertSectionBreakNextPageItem1 As InsertSectionBreakNextPageItem
    Friend WithEvents InsertSectionBreakEvenPageItem1 As InsertSectionBreakEvenPageItem
    Friend WithEvents InsertSectionBreakOddPageItem1 As InsertSectionBreakOddPageItem
    ''' <summary>
    ''' Line numbering is also set per section. The suppress toggle works on paragraphs instead, so
    ''' single paragraphs can drop out of a numbered section.
    ''' </summary>
    Friend WithEvents ChangeSectionLineNumberingItem1 As ChangeSectionLineNumberingItem
    Friend WithEvents SetSectionLineNumberingNoneItem1 As SetSectionLineNumberingNoneItem
    Friend WithEvents SetSectionLineNumberingContinuousItem1 As SetSectionLineNumberingContinuousItem
    Friend WithEvents SetSectionLineNumberingRestartNewPageItem1 As SetSectionLineNumberingRestartNewPageItem
    Friend WithEvents SetSectionLineNumberingRestartNewSectionItem1 As SetSectionLineNumberingRestartNewSectionItem
    Friend WithEvents ToggleParagraphSuppressLineNumbersItem1 As ToggleParagraphSuppressLineNumbersItem
    Friend WithEvents ShowLineNumberingFormItem1 As ShowLineNumberingFormItem
    Friend WithEvents ChangePageColorItem1 As ChangePageColorItem
    ''' <summary>
    ''' A table of contents is built from paragraphs that carry heading levels, and the
    ''' heading-level items below assign those levels. The inserted table is a field, so it reflects
    ''' later changes only after an update.
    ''' </summary>
    Friend WithEvents InsertTableOfContentsItem1 As InsertTableOfContentsItem
    Friend WithEvents UpdateTableOfContentsItem1 As UpdateTableOfContentsItem
    Friend WithEvents AddParagraphsToTableOfContentItem1 As AddParagraphsToTableOfContentItem
    ''' <summary>
    ''' These ten fields share one type and differ only in the level each is configured with. Do not
    ''' assume the numeric suffix equals the level.
    ''' </summary>
    Friend WithEvents SetParagraphHeadingLevelItem1 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem2 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem3 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem4 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem5 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem6 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem7 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem8 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem9 As SetParagraphHeadingLevelItem
    Friend WithEvents SetParagraphHeadingLevelItem10 As SetParagraphHeadingLevelItem
    ''' <summary>
    ''' Caption placeholders insert numbered captions for figures, tables and equations. The
    ''' matching table-of items collect those captions and, like the contents table, pick up new
    ''' ones only after an update.
    ''' </summary>
    Friend WithEvents InsertCaptionPlaceholderItem1 As InsertCaptionPlaceholderItem
    Friend WithEvents InsertFiguresCaptionItems1 As InsertFiguresCaptionItems
    Friend WithEvents InsertTablesCaptionItems1 As InsertTablesCaptionItems
    Friend WithEvents InsertEquationsCaptionItems1 As InsertEquationsCaptionItems
    Friend WithEvents InsertTableOfFiguresPlaceholderItem1 As InsertTableOfFiguresPlaceholderItem
    Friend WithEvents InsertTableOfFiguresItems1 As InsertTableOfFiguresItems
    Friend WithEvents InsertTableOfTablesItems1 As InsertTableOfTablesItems
    Friend WithEvents InsertTableOfEquationsItems1 As InsertTableOfEquationsItems
    Friend WithEvents UpdateTableOfFiguresItem1 As UpdateTableOfFiguresItem
    ''' <summary>
    ''' Merge-field items matter only when the document has a mail-merge data source. The show-codes
    ''' and show-results pair switch how every field in the document is displayed, not only the
    ''' field at the caret.
    ''' </summary>
    Friend WithEvents InsertMergeFieldItem1 As InsertMergeFieldItem
    Friend WithEvents ShowAllFieldCodesItem1 As ShowAllFieldCodesItem
    Friend WithEvents ShowAllFieldResultsItem1 As ShowAllFieldResultsItem
    Friend WithEvents ToggleViewMergedDataItem1 As ToggleViewMergedDataItem
    ''' <summary>
    ''' The spell-check item works through the SpellChecker component declared below, once that
    ''' component is assigned to the editor.
    ''' </summary>
    Friend WithEvents CheckSpellingItem1 As CheckSpellingItem
    Friend WithEvents ChangeLanguageItem1 As ChangeLanguageItem
    ''' <summary>
    ''' Protection locks the document against edits except in ranges that have been given editing
    ''' permissions.
    ''' </summary>
    Friend WithEvents ProtectDocumentItem1 As ProtectDocumentItem
    Friend WithEvents ChangeRangeEditingPermissionsItem1 As ChangeRangeEditingPermissionsItem
    Friend WithEvents UnprotectDocumentItem1 As UnprotectDocumentItem
    Friend WithEvents ChangeCommentItem1 As ChangeCommentItem
    Friend WithEvents ReviewersItem1 As ReviewersItem
    Friend WithEvents ReviewingPaneItem1 As ReviewingPaneItem
    ''' <summary>
    ''' Simple, draft and print-layout views change only how the editor lays out the page. Rulers
    ''' and header/footer editing show their full effect in print layout.
    ''' </summary>
    Friend WithEvents SwitchToSimpleViewItem1 As SwitchToSimpleViewItem
    Friend WithEvents SwitchToDraftViewItem1 As SwitchToDraftViewItem
    Friend WithEvents SwitchToPrintLayoutViewItem1 As SwitchToPrintLayoutViewItem
    Friend WithEvents ToggleShowHorizontalRulerItem1 As ToggleShowHorizontalRulerItem
    Friend WithEvents ToggleShowVerticalRulerItem1 As ToggleShowVerticalRulerItem
    Friend WithEvents ZoomOutItem1 As ZoomOutItem
    Friend WithEvents ZoomInItem1 As ZoomInItem
    ''' <summary>
    ''' Header/footer navigation and option items act only while a header or footer is being edited.
    ''' </summary>
    Friend WithEvents GoToPageHeaderItem1 As GoToPageHeaderItem
    Friend WithEvents GoToPageFooterItem1 As GoToPageFooterItem
    Friend WithEvents GoToNextHeaderFooterItem1 As GoToNextHeaderFooterItem
    Friend WithEvents GoToPreviousHeaderFooterItem1 As GoToPreviousHeaderFooterItem
    Friend WithEvents ToggleLinkToPreviousItem1 As ToggleLinkToPreviousItem
    Friend WithEvents ToggleDifferentFirstPageItem1 As ToggleDifferentFirstPageItem
    Friend WithEvents ToggleDifferentOddAndEvenPagesItem1 As ToggleDifferentOddAndEvenPagesItem
    Friend WithEvents ClosePageHeaderFooterItem1 As ClosePageHeaderFooterItem
    Friend WithEvents ToggleFirstRowItem1 As ToggleFirstRowItem
    Friend WithEvents ToggleLastRowItem1 As ToggleLastRowItem
    Friend WithEvents ToggleBandedRowsItem1 As ToggleBandedRowsItem
    Friend WithEvents ToggleFirstColumnItem1 As ToggleFirstColumnItem
    Friend WithEvents ToggleLastColumnItem1 As ToggleLastColumnItem
    Friend WithEvents ToggleBandedColumnsItem1 As ToggleBandedColumnsItem
    Friend WithEvents GalleryChangeTableStyleItem1 As GalleryChangeTableStyleItem
    ''' <summary>
    ''' Border line style and weight are edit items paired with the repository items declared beside
    ''' them. The border toggles below then apply the chosen style, weight and color to the edges of
    ''' the selected cells.
    ''' </summary>
    Friend WithEvents ChangeTableBorderLineStyleItem1 As ChangeTableBorderLineStyleItem
    Friend WithEvents RepositoryItemBorderLineStyle1 As RepositoryItemBorderLineStyle
    Friend WithEvents ChangeTableBorderLineWeightItem1 As ChangeTableBorderLineWeightItem
    Friend WithEvents RepositoryItemBorderLineWeight1 As RepositoryItemBorderLineWeight
    Friend WithEvents ChangeTableBorderColorItem1 As ChangeTableBorderColorItem
    Friend WithEvents ChangeTableBordersItem1 As ChangeTableBordersItem
    Friend WithEvents ToggleTableCellsBottomBorderItem1 As ToggleTableCellsBottomBorderItem
    Friend WithEvents ToggleTableCellsTopBorderItem1 As ToggleTableCellsTopBorderItem
    Friend WithEvents ToggleTableCellsLeftBorderItem1 As ToggleTableCellsLeftBorderItem
    Friend WithEvents ToggleTableCellsRightBorderItem1 As ToggleTableCellsRightBorderItem
    Friend WithEvents ResetTableCellsAllBordersItem1 As ResetTableCellsAllBordersItem
    Friend WithEvents ToggleTableCellsAllBordersItem1 As ToggleTableCellsAllBordersItem
    Friend WithEvents ToggleTableCellsOutsideBorderItem1 As ToggleTableCellsOutsideBorderItem
    Friend WithEvents ToggleTableCellsInsideBorderItem1 As ToggleTableCellsInsideBorderItem
    Friend WithEvents ToggleTableCellsInsideHorizontalBorderItem1 As ToggleTableCellsInsideHorizontalBorderItem
    Friend WithEvents ToggleTableCellsInsideVerticalBorderItem1 As ToggleTableCellsInsideVerticalBorderItem
    Friend WithEvents ToggleShowTableGridLinesItem1 As ToggleShowTableGridLinesItem
    Friend WithEvents ChangeTableCellsShadingItem1 As ChangeTableCellsShadingItem
    Friend WithEvents SelectTableElementsItem1 As SelectTableElementsItem
    Friend WithEvents SelectTableCellItem1 As SelectTableCellItem
    Friend WithEvents SelectTableColumnItem1 As SelectTableColumnItem
    Friend WithEvents SelectTableRowItem1 As SelectTableRowItem
    Friend WithEvents SelectTableItem1 As SelectTableItem
    Friend WithEvents ShowTablePropertiesFormItem1 As ShowTablePropertiesFormItem
    Friend WithEvents DeleteTableElementsItem1 As DeleteTableElementsItem
    Friend WithEvents ShowDeleteTableCellsFormItem1 As ShowDeleteTableCellsFormItem
    Friend WithEvents DeleteTableColumnsItem1 As DeleteTableColumnsItem
    Friend WithEvents DeleteTableRowsItem1 As DeleteTableRowsItem
    Friend WithEvents DeleteTableItem1 As DeleteTableItem
    ''' <summary>
    ''' Row and column inserts are placed relative to the cell at the caret. Merging needs a
    ''' selection of adjacent cells, and the split form asks for row and column counts.
    ''' </summary>
    Friend WithEvents InsertTableRowAboveItem1 As InsertTableRowAboveItem
    Friend WithEvents InsertTableRowBelowItem1 As InsertTableRowBelowItem
    Friend WithEvents InsertTableColumnToLeftItem1 As InsertTableColumnToLeftItem
    Friend WithEvents InsertTableColumnToRightItem1 As InsertTableColumnToRightItem
    Friend WithEvents MergeTableCellsItem1 As MergeTableCellsItem
    Friend WithEvents ShowSplitTableCellsForm1 As ShowSplitTableCellsForm
    Friend WithEvents SplitTableItem1 As SplitTableItem
    ''' <summary>
    ''' The three autofit modes under this dropdown are mutually exclusive layout settings for the
    ''' table.
    ''' </summary>
    Friend WithEvents ToggleTableAutoFitItem1 As ToggleTableAutoFitItem
    Friend WithEvents ToggleTableAutoFitContentsItem1 As ToggleTableAutoFitContentsItem
    Friend WithEvents ToggleTableAutoFitWindowItem1 As ToggleTableAutoFitWindowItem
    Friend WithEvents ToggleTableFixedColumnWidthItem1 As ToggleTableFixedColumnWidthItem
    ''' <summary>
    ''' These nine toggles form a three-by-three grid of vertical and horizontal positions, applied
    ''' to the content of the selected cells.
    ''' </summary>
    Friend WithEvents ToggleTableCellsTopLeftAlignmentItem1 As ToggleTableCellsTopLeftAlignmentItem
    Friend WithEvents ToggleTableCellsMiddleLeftAlignmentItem1 As ToggleTableCellsMiddleLeftAlignmentItem
    Friend WithEvents ToggleTableCellsBottomLeftAlignmentItem1 As ToggleTableCellsBottomLeftAlignmentItem
    Friend WithEvents ToggleTableCellsTopCenterAlignmentItem1 As ToggleTableCellsTopCenterAlignmentItem
    Friend WithEvents ToggleTableCellsMiddleCenterAlignmentItem1 As ToggleTableCellsMiddleCenterAlignmentItem
    Friend WithEvents ToggleTableCellsBottomCenterAlignmentItem1 As ToggleTableCellsBottomCenterAlignmentItem
    Friend WithEvents ToggleTableCellsTopRightAlignmentItem1 As ToggleTableCellsTopRightAlignmentItem
    Friend WithEvents ToggleTableCellsMiddleRightAlignmentItem1 As ToggleTableCellsMiddleRightAlignmentItem
    Friend WithEvents ToggleTableCellsBottomRightAlignmentItem1 As ToggleTableCellsBottomRightAlignmentItem
    Friend WithEvents ShowTableOptionsFormItem1 As ShowTableOptionsFormItem
    ''' <summary>
    ''' Floating-object items act on a selected floating picture or text box, and they stay disabled
    ''' while nothing floating is selected.
    ''' </summary>
    Friend WithEvents ChangeFloatingObjectFillColorItem1 As ChangeFloatingObjectFillColorItem
    Friend WithEvents ChangeFloatingObjectOutlineColorItem1 As ChangeFloatingObjectOutlineColorItem
    Friend WithEvents ChangeFloatingObjectOutlineWeightItem1 As ChangeFloatingObjectOutlineWeightItem
    Friend WithEvents RepositoryItemFloatingObjectOutlineWeight1 As RepositoryItemFloatingObjectOutlineWeight
    ''' <summary>
    ''' This wrap-type dropdown and its six entries decide how body text flows around the selected
    ''' floating object.
    ''' </summary>
    Friend WithEvents ChangeFloatingObjectTextWrapTypeItem1 As ChangeFloatingObjectTextWrapTypeItem
    Friend WithEvents SetFloatingObjectSquareTextWrapTypeItem1 As SetFloatingObjectSquareTextWrapTypeItem
    Friend WithEvents SetFloatingObjectTightTextWrapTypeItem1 As SetFloatingObjectTightTextWrapTypeItem
    Friend WithEvents SetFloatingObjectThroughTextWrapTypeItem1 As SetFloatingObjectThroughTextWrapTypeItem
    Friend WithEvents SetFloatingObjectTopAndBottomTextWrapTypeItem1 As SetFloatingObjectTopAndBottomTextWrapTypeItem
    Friend WithEvents SetFloatingObjectBehindTextWrapTypeItem1 As SetFloatingObjectBehindTextWrapTypeItem
    Friend WithEvents SetFloatingObjectInFrontOfTextWrapTypeItem1 As SetFloatingObjectInFrontOfTextWrapTypeItem
    ''' <summary>
    ''' These nine alignment entries place the floating object at one of nine fixed positions.
    ''' </summary>
    Friend WithEvents ChangeFloatingObjectAlignmentItem1 As ChangeFloatingObjectAlignmentItem
    Friend WithEvents SetFloatingObjectTopLeftAlignmentItem1 As SetFloatingObjectTopLeftAlignmentItem
    Friend WithEvents SetFloatingObjectTopCenterAlignmentItem1 As SetFloatingObjectTopCenterAlignmentItem
    Friend WithEvents SetFloatingObjectTopRightAlignmentItem1 As SetFloatingObjectTopRightAlignmentItem
    Friend WithEvents SetFloatingObjectMiddleLeftAlignmentItem1 As SetFloatingObjectMiddleLeftAlignmentItem
    Friend WithEvents SetFloatingObjectMiddleCenterAlignmentItem1 As SetFloatingObjectMiddleCenterAlignmentItem
    Friend WithEvents SetFloatingObjectMiddleRightAlignmentItem1 As SetFloatingObjectMiddleRightAlignmentItem
    Friend WithEvents SetFloatingObjectBottomLeftAlignmentItem1 As SetFloatingObjectBottomLeftAlignmentItem
    Friend WithEvents SetFloatingObjectBottomCenterAlignmentItem1 As SetFloatingObjectBottomCenterAlignmentItem
    Friend WithEvents SetFloatingObjectBottomRightAlignmentItem1 As SetFloatingObjectBottomRightAlignmentItem
    Friend WithEvents FloatingObjectBringForwardSubItem1 As FloatingObjectBringForwardSubItem
    Friend WithEvents FloatingObjectBringForwardItem1 As FloatingObjectBringForwardItem
    Friend WithEvents FloatingObjectBringToFrontItem1 As FloatingObjectBringToFrontItem
    Friend WithEvents FloatingObjectBringInFrontOfTextItem1 As FloatingObjectBringInFrontOfTextItem
    Friend WithEvents FloatingObjectSendBackwardSubItem1 As FloatingObjectSendBackwardSubItem
    Friend WithEvents FloatingObjectSendBackwardItem1 As FloatingObjectSendBackwardItem
    Friend WithEvents FloatingObjectSendToBackItem1 As FloatingObjectSendToBackItem
    Friend WithEvents FloatingObjectSendBehindTextItem1 As FloatingObjectSendBehindTextItem
    ''' <summary>
    ''' Each contextual category appears only while its element is active: a header or footer, a
    ''' table, or a floating picture. Their pages stay hidden at other times.
    ''' </summary>
    Friend WithEvents HeaderFooterToolsRibbonPageCategory1 As HeaderFooterToolsRibbonPageCategory
    Friend WithEvents HeaderFooterToolsDesignRibbonPage1 As HeaderFooterToolsDesignRibbonPage
    Friend WithEvents HeaderFooterToolsDesignNavigationRibbonPageGroup1 As HeaderFooterToolsDesignNavigationRibbonPageGroup
    Friend WithEvents HeaderFooterToolsDesignOptionsRibbonPageGroup1 As HeaderFooterToolsDesignOptionsRibbonPageGroup
    Friend WithEvents HeaderFooterToolsDesignCloseRibbonPageGroup1 As HeaderFooterToolsDesignCloseRibbonPageGroup
    Friend WithEvents TableToolsRibbonPageCategory1 As TableToolsRibbonPageCategory
    Friend WithEvents TableDesignRibbonPage1 As TableDesignRibbonPage
    Friend WithEvents TableStyleOptionsRibbonPageGroup1 As TableStyleOptionsRibbonPageGroup
    Friend WithEvents TableStylesRibbonPageGroup1 As TableStylesRibbonPageGroup
    Friend WithEvents TableDrawBordersRibbonPageGroup1 As TableDrawBordersRibbonPageGroup
    Friend WithEvents TableLayoutRibbonPage1 As TableLayoutRibbonPage
    Friend WithEvents TableTableRibbonPageGroup1 As TableTableRibbonPageGroup
    Friend WithEvents TableRowsAndColumnsRibbonPageGroup1 As TableRowsAndColumnsRibbonPageGroup
    Friend WithEvents TableMergeRibbonPageGroup1 As TableMergeRibbonPageGroup
    Friend WithEvents TableCellSizeRibbonPageGroup1 As TableCellSizeRibbonPageGroup
    Friend WithEvents TableAlignmentRibbonPageGroup1 As TableAlignmentRibbonPageGroup
    Friend WithEvents FloatingPictureToolsRibbonPageCategory1 As FloatingPictureToolsRibbonPageCategory
    Friend WithEvents FloatingPictureToolsFormatPage1 As FloatingPictureToolsFormatPage
    Friend WithEvents FloatingPictureToolsShapeStylesPageGroup1 As FloatingPictureToolsShapeStylesPageGroup
    Friend WithEvents FloatingPictureToolsArrangePageGroup1 As FloatingPictureToolsArrangePageGroup
    ''' <summary>
    ''' Each standard page and group object shows only the item links placed in it. Moving a command
    ''' between groups therefore means moving its link, not its field.
    ''' </summary>
    Friend WithEvents FileRibbonPage1 As FileRibbonPage
    Friend WithEvents CommonRibbonPageGroup1 As CommonRibbonPageGroup
    Friend WithEvents HomeRibbonPage1 As HomeRibbonPage
    Friend WithEvents ClipboardRibbonPageGroup1 As ClipboardRibbonPageGroup
    Friend WithEvents FontRibbonPageGroup1 As FontRibbonPageGroup
    Friend WithEvents ParagraphRibbonPageGroup1 As ParagraphRibbonPageGroup
    Friend WithEvents StylesRibbonPageGroup1 As StylesRibbonPageGroup
    Friend WithEvents EditingRibbonPageGroup1 As EditingRibbonPageGroup
    Friend WithEvents InsertRibbonPage1 As InsertRibbonPage
    Friend WithEvents PagesRibbonPageGroup1 As PagesRibbonPageGroup
    Friend WithEvents TablesRibbonPageGroup1 As TablesRibbonPageGroup
    Friend WithEvents IllustrationsRibbonPageGroup1 As IllustrationsRibbonPageGroup
    Friend WithEvents LinksRibbonPageGroup1 As LinksRibbonPageGroup
    Friend WithEvents HeaderFooterRibbonPageGroup1 As HeaderFooterRibbonPageGroup
    Friend WithEvents TextRibbonPageGroup1 As TextRibbonPageGroup
    Friend WithEvents SymbolsRibbonPageGroup1 As SymbolsRibbonPageGroup
    Friend WithEvents PageLayoutRibbonPage1 As PageLayoutRibbonPage
    Friend WithEvents PageSetupRibbonPageGroup1 As PageSetupRibbonPageGroup
    Friend WithEvents PageBackgroundRibbonPageGroup1 As PageBackgroundRibbonPageGroup
    Friend WithEvents ReferencesRibbonPage1 As ReferencesRibbonPage
    Friend WithEvents TableOfContentsRibbonPageGroup1 As TableOfContentsRibbonPageGroup
    Friend WithEvents CaptionsRibbonPageGroup1 As CaptionsRibbonPageGroup
    Friend WithEvents ViewRibbonPage1 As ViewRibbonPage
    Friend WithEvents DocumentViewsRibbonPageGroup1 As DocumentViewsRibbonPageGroup
    Friend WithEvents ShowRibbonPageGroup1 As ShowRibbonPageGroup
    Friend WithEvents ZoomRibbonPageGroup1 As ZoomRibbonPageGroup
    ''' <summary>
    ''' The controller binds every command item above to one rich-edit control. Until its Control is
    ''' set, those items cannot run and stay disabled.
    ''' </summary>
    Friend WithEvents RichEditBar As RichEditBarController
    ''' <summary>
    ''' The type is written fully qualified so that it names the library's SpellChecker class, even
    ''' though the field has the same name. An editor uses it only after it is assigned to that
    ''' editor's SpellChecker setting.
    ''' </summary>
    Friend WithEvents SpellChecker As DevExpress.XtraSpellChecker.SpellChecker

    ''' <summary>
    ''' Like every control field here, it is Friend WithEvents. Other code in the same assembly can
    ''' reach it, and assigning a new instance moves any Handles-bound handlers from the old object
    ''' to the new one.
    ''' </summary>
    Friend WithEvents BoilerPlates As BoilerPlateListControl

    ''' <summary>
    ''' The type is fully qualified here too, because the field shares the type's name. The manager
    ''' owns ChatStatusBar and the four dock controls, and a bar can dock only along an edge that
    ''' has a dock control.
    ''' </summary>
    Friend WithEvents BarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents ChatStatusBar As Bar
    Friend WithEvents barDockControlTop As BarDockControl
    Friend WithEvents barDockControlBottom As BarDockControl
    Friend WithEvents barDockControlLeft As BarDockControl
    Friend WithEvents barDockControlRight As BarDockControl
    ''' <summary>
    ''' Static items only display text and users cannot edit them. All five must be written from
    ''' code through their Caption.
    ''' </summary>
    Friend WithEvents Customer_BarText As BarStaticItem
    Friend WithEvents Skill_BarText As BarStaticItem
    Friend WithEvents Language_BarText As BarStaticItem
    Friend WithEvents LastReceived_BarText As BarStaticItem
    Friend WithEvents LastSend_BarText As BarStaticItem
    ''' <summary>
    ''' Simple buttons carry no built-in action; each button's behaviour comes only from handling
    ''' its Click event.
    ''' </summary>
    Friend WithEvents BTN_SwitchBoard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Reject As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Each split container divides its area into two panels with a movable splitter. Which control
    ''' sits in which panel is set through the panels' Controls collections, not by these fields.
    ''' </summary>
    Friend WithEvents HorizontalSplitterControl As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents MainSplitControl As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents HelperSplitContainerControl As DevExpress.XtraEditors.SplitContainerControl
    ''' <summary>
    ''' The field has the same name as its type, and inside this class the bare name refers to the
    ''' field.
    ''' </summary>
    Friend WithEvents TicketView As TicketView
    Friend WithEvents BTN_Close As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_FindTicket As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_IncreaseIntrusionMode As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_ShowLastConnectedAgents As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' As with TicketView, the field and its type share a name.
    ''' </summary>
    Friend WithEvents LastConnectedAgentsListBoxControl As LastConnectedAgentsListBoxControl
    ''' <summary>
    ''' Unlike the library command items, this is a plain BarButtonItem in a generic
    ''' RibbonPageGroup. Clicking it runs nothing until an ItemClick handler is attached.
    ''' </summary>
    Friend WithEvents CommentBarButtonItem As BarButtonItem
    Friend WithEvents RibbonPageGroup1 As RibbonPageGroup
    ''' <summary>
    ''' The grid shows its rows through CommentsGridView, which handles focus and row handles. The
    ''' grid's data source decides which rows exist.
    ''' </summary>
    Friend WithEvents CommentsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents CommentsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BTN_AttachedData As DevExpress.XtraEditors.SimpleButton

    ''' <summary>
    ''' Being ReadOnly, this field can be assigned only in a constructor or its own initializer, so
    ''' its value cannot be replaced after construction. If Struct_Conversation is a structure, its
    ''' members also cannot be assigned through this field.
    ''' </summary>
    Private ReadOnly _webChat As Struct_Conversation

    ''' <summary>
    ''' As a Const, the value 5 is compiled in wherever it is used and cannot change at run time.
    ''' </summary>
    Private Const Distance As Integer = 5
    ''' <summary>
    ''' Point is a structure, so these two fields hold separate copies of coordinates. Updating one
    ''' never changes the other, and both start at (0, 0) until assigned.
    ''' </summary>
    Private MousePositionAtMouseDown As Point
    Private CurrentMousePosition As Point
    ''' <summary>
    ''' Boolean fields start as False, so both this flag and CloseImmediately are off until code
    ''' sets them.
    ''' </summary>
    Private DisplayOnly As Boolean

    Private CloseImmediately As Boolean
    ''' <summary>
    ''' The field is Nothing until assigned, so every use must check for Nothing. Once the
    ''' referenced form is closed it may already be disposed while this field still points to it.
    ''' </summary>
    Private SwitchBoardForm As XtraForm
    ''' <summary>
    ''' The field starts at 0, so an unset value cannot be told apart from a stored 0.
    ''' </summary>
    Private FocusedRowHandle As Integer

End Class
