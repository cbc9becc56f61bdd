' Declares the parts of a DevExpress user control for showing a received email next to a rich-text
' reply editor. It holds two RichEditControl instances (received mail and reply), a
' SplitContainerControl, three GroupControl panels, five header labels, a SpellChecker and a
' BoilerplateControl. A large set of ribbon command items works on the rich editor that
' RichEditBarController1 is linked to, so the standard editing actions need no handlers of their
' own. The class states that it implements IUITranslation, so the interface members must exist in
' the class. The private fields _Conversation and AwaitContent hold state that the class's members
' share.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.UI
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraRichEdit

''' <summary>
''' Control for editing and displaying emails in a rich text format with reply and received email sections.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EMailRichEditor
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IUITranslation

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes the editor reachable from any code in the same assembly. WithEvents lets
    ''' methods attach with Handles clauses, and assigning a new instance to the field moves those
    ''' handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents ReplyRichEdit As DevExpress.XtraRichEdit.RichEditControl
    ''' <summary>
    ''' Every item field below is a BarItem that only appears in the UI once it is linked into a
    ''' page group of a ribbon. The ribbon owns the item collection, so an item that is declared but
    ''' never linked stays invisible.
    ''' </summary>
    Friend WithEvents ReplyRichEditRibbon As DevExpress.XtraBars.Ribbon.RibbonControl
    ''' <summary>
    ''' Undo and redo run the editor's own history commands, so they cover every change made through
    ''' the ribbon items as well as typing.
    ''' </summary>
    Friend WithEvents UndoItem1 As UndoItem
    Friend WithEvents RedoItem1 As RedoItem
    ''' <summary>
    ''' File commands act on the document inside the linked editor, not on any file the surrounding
    ''' application manages. Saving here writes through the editor's own save dialog logic.
    ''' </summary>
    Friend WithEvents FileNewItem1 As FileNewItem
    Friend WithEvents FileOpenItem1 As FileOpenItem
    Friend WithEvents FileSaveItem1 As FileSaveItem
    Friend WithEvents FileSaveAsItem1 As FileSaveAsItem
    Friend WithEvents QuickPrintItem1 As QuickPrintItem
    Friend WithEvents PrintItem1 As PrintItem
    Friend WithEvents PrintPreviewItem1 As PrintPreviewItem
    Friend WithEvents ShowDocumentPropertiesFormItem1 As ShowDocumentPropertiesFormItem
    ''' <summary>
    ''' Clipboard items enable and disable themselves from the editor's selection and clipboard
    ''' state, so no code here needs to track whether paste is possible.
    ''' </summary>
    Friend WithEvents PasteItem1 As PasteItem
    Friend WithEvents CutItem1 As CutItem
    Friend WithEvents CopyItem1 As CopyItem
    Friend WithEvents PasteSpecialItem1 As PasteSpecialItem
    ''' <summary>
    ''' A BarButtonGroup lays its member items out as one compact row in a ribbon group. The
    ''' numbered groups 1 to 7 each gather the small buttons of one formatting area.
    ''' </summary>
    Friend WithEvents BarButtonGroup1 As BarButtonGroup
    ''' <summary>
    ''' ChangeFontNameItem is an edit item: it shows its value through the repository item declared
    ''' on the next line, and without that editor the font box has nothing to display.
    ''' </summary>
    Friend WithEvents ChangeFontNameItem1 As ChangeFontNameItem
    ''' <summary>
    ''' Supplies the font-picker editor used by ChangeFontNameItem1. A repository item is a shared
    ''' editor template, so one instance can serve several edit items.
    ''' </summary>
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents ChangeFontSizeItem1 As ChangeFontSizeItem
    ''' <summary>
    ''' Supplies the size editor used by ChangeFontSizeItem1. Typed sizes pass through this editor
    ''' before the command applies them to the selection.
    ''' </summary>
    Friend WithEvents RepositoryItemRichEditFontSizeEdit1 As DevExpress.XtraRichEdit.Design.RepositoryItemRichEditFontSizeEdit
    Friend WithEvents FontSizeIncreaseItem1 As FontSizeIncreaseItem
    Friend WithEvents FontSizeDecreaseItem1 As FontSizeDecreaseItem
    ''' <summary>
    ''' The toggle items that follow are check-style items. Their pressed state mirrors the
    ''' formatting at the caret and updates as the selection moves, and pressing one flips that
    ''' formatting for the selection.
    ''' </summary>
    Friend WithEvents BarButtonGroup2 As BarButtonGroup
    Friend WithEvents ToggleFontBoldItem1 As ToggleFontBoldItem
    Friend WithEvents ToggleFontItalicItem1 As ToggleFontItalicItem
    Friend WithEvents ToggleFontUnderlineItem1 As ToggleFontUnderlineItem
    Friend WithEvents ToggleFontDoubleUnderlineItem1 As ToggleFontDoubleUnderlineItem
    Friend WithEvents ToggleFontStrikeoutItem1 As ToggleFontStrikeoutItem
    Friend WithEvents ToggleFontDoubleStrikeoutItem1 As ToggleFontDoubleStrikeoutItem
    Friend WithEvents ToggleFontSuperscriptItem1 As ToggleFontSuperscriptItem
    Friend WithEvents ToggleFontSubscriptItem1 As ToggleFontSubscriptItem
    ''' <summary>
    ''' Color items open a picker and apply the chosen color to the selected text (font color) or to
    ''' its background (highlight).
    ''' </summary>
    Friend WithEvents BarButtonGroup3 As BarButtonGroup
    Friend WithEvents ChangeFontColorItem1 As ChangeFontColorItem
    Friend WithEvents ChangeFontHighlightColorItem1 As ChangeFontHighlightColorItem
    ''' <summary>
    ''' ChangeTextCaseItem is a sub-menu type. The four case commands declared after it are separate
    ''' items, and each runs its own command.
    ''' </summary>
    Friend WithEvents ChangeTextCaseItem1 As ChangeTextCaseItem
    Friend WithEvents MakeTextUpperCaseItem1 As MakeTextUpperCaseItem
    Friend WithEvents MakeTextLowerCaseItem1 As MakeTextLowerCaseItem
    Friend WithEvents CapitalizeEachWordCaseItem1 As CapitalizeEachWordCaseItem
    Friend WithEvents ToggleTextCaseItem1 As ToggleTextCaseItem
    Friend WithEvents ClearFormattingItem1 As ClearFormattingItem
    ''' <summary>
    ''' The list toggles switch the current paragraphs into or out of bulleted, numbered or
    ''' multi-level lists. Pressing a toggle again removes the list.
    ''' </summary>
    Friend WithEvents BarButtonGroup4 As BarButtonGroup
    Friend WithEvents ToggleBulletedListItem1 As ToggleBulletedListItem
    Friend WithEvents ToggleNumberingListItem1 As ToggleNumberingListItem
    Friend WithEvents ToggleMultiLevelListItem1 As ToggleMultiLevelListItem
    ''' <summary>
    ''' The indent items shift paragraph indentation in steps. ToggleShowWhitespaceItem only changes
    ''' how formatting marks are displayed; it does not change the document.
    ''' </summary>
    Friend WithEvents BarButtonGroup5 As BarButtonGroup
    Friend WithEvents DecreaseIndentItem1 As DecreaseIndentItem
    Friend WithEvents IncreaseIndentItem1 As IncreaseIndentItem
    Friend WithEvents ToggleShowWhitespaceItem1 As ToggleShowWhitespaceItem
    ''' <summary>
    ''' The four alignment toggles act as one set: setting one alignment clears the others, because
    ''' a paragraph has a single alignment.
    ''' </summary>
    Friend WithEvents BarButtonGroup6 As BarButtonGroup
    Friend WithEvents ToggleParagraphAlignmentLeftItem1 As ToggleParagraphAlignmentLeftItem
    Friend WithEvents ToggleParagraphAlignmentCenterItem1 As ToggleParagraphAlignmentCenterItem
    Friend WithEvents ToggleParagraphAlignmentRightItem1 As ToggleParagraphAlignmentRightItem
    Friend WithEvents ToggleParagraphAlignmentJustifyItem1 As ToggleParagraphAlignmentJustifyItem
    ''' <summary>
    ''' ChangeParagraphLineSpacingItem is a sub-menu type. The spacing presets and the before/after
    ''' spacing commands declared next are independent items.
    ''' </summary>
    Friend WithEvents BarButtonGroup7 As BarButtonGroup
    Friend WithEvents ChangeParagraphLineSpacingItem1 As ChangeParagraphLineSpacingItem
    Friend WithEvents SetSingleParagraphSpacingItem1 As SetSingleParagraphSpacingItem
    ''' <summary>
    ''' Sets 1.5 line spacing ("sesquialteral" means one and a half), sitting between the single and
    ''' double presets beside it.
    ''' </summary>
    Friend WithEvents SetSesquialteralParagraphSpacingItem1 As SetSesquialteralParagraphSpacingItem
    Friend WithEvents SetDoubleParagraphSpacingItem1 As SetDoubleParagraphSpacingItem
    Friend WithEvents ShowLineSpacingFormItem1 As ShowLineSpacingFormItem
    Friend WithEvents AddSpacingBeforeParagraphItem1 As AddSpacingBeforeParagraphItem
    Friend WithEvents RemoveSpacingBeforeParagraphItem1 As RemoveSpacingBeforeParagraphItem
    Friend WithEvents AddSpacingAfterParagraphItem1 As AddSpacingAfterParagraphItem
    Friend WithEvents RemoveSpacingAfterParagraphItem1 As RemoveSpacingAfterParagraphItem
    Friend WithEvents ChangeParagraphBackColorItem1 As ChangeParagraphBackColorItem
    ''' <summary>
    ''' The style gallery lists the document's paragraph styles and applies the chosen style to the
    ''' current paragraphs.
    ''' </summary>
    Friend WithEvents GalleryChangeStyleItem1 As GalleryChangeStyleItem
    ''' <summary>
    ''' Find and Replace open the editor's built-in search dialogs, which work on the linked
    ''' editor's document.
    ''' </summary>
    Friend WithEvents FindItem1 As FindItem
    Friend WithEvents ReplaceItem1 As ReplaceItem
    ''' <summary>
    ''' InsertPageBreakItem2 is a different item type from InsertPageBreakItem further down. Both
    ''' insert a page break, so removing one does not remove the other.
    ''' </summary>
    Friend WithEvents InsertPageBreakItem21 As InsertPageBreakItem2
    ''' <summary>
    ''' The insert items add tables, pictures (inline or floating), bookmarks, hyperlinks, text
    ''' boxes and symbols at the caret position.
    ''' </summary>
    Friend WithEvents InsertTableItem1 As InsertTableItem
    Friend WithEvents InsertPictureItem1 As InsertPictureItem
    Friend WithEvents InsertFloatingPictureItem1 As InsertFloatingPictureItem
    Friend WithEvents InsertBookmarkItem1 As InsertBookmarkItem
    Friend WithEvents InsertHyperlinkItem1 As InsertHyperlinkItem
    ''' <summary>
    ''' Editing the page header or footer switches the editor into header/footer mode. This is the
    ''' state in which the header/footer tools category below becomes usable.
    ''' </summary>
    Friend WithEvents EditPageHeaderItem1 As EditPageHeaderItem
    Friend WithEvents EditPageFooterItem1 As EditPageFooterItem
    Friend WithEvents InsertPageNumberItem1 As InsertPageNumberItem
    Friend WithEvents InsertPageCountItem1 As InsertPageCountItem
    Friend WithEvents InsertTextBoxItem1 As InsertTextBoxItem
    Friend WithEvents InsertSymbolItem1 As InsertSymbolItem
    ''' <summary>
    ''' ChangeSectionPageMarginsItem is a sub-menu type. The Normal, Narrow, Moderate and Wide
    ''' presets and the setup-form item act on the current section's margins.
    ''' </summary>
    Friend WithEvents ChangeSectionPageMarginsItem1 As ChangeSectionPageMarginsItem
    Friend WithEvents SetNormalSectionPageMarginsItem1 As SetNormalSectionPageMarginsItem
    Friend WithEvents SetNarrowSectionPageMarginsItem1 As SetNarrowSectionPageMarginsItem
    Friend WithEvents SetModerateSectionPageMarginsItem1 As SetModerateSectionPageMarginsItem
    Friend WithEvents SetWideSectionPageMarginsItem1 As SetWideSectionPageMarginsItem
    Friend WithEvents ShowPageMarginsSetupFormItem1 As ShowPageMarginsSetupFormItem
    ''' <summary>
    ''' Orientation, paper kind and column items change layout per section, so in a document with
    ''' several sections they affect only the section at the caret.
    ''' </summary>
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
    ''' InsertBreakItem is a sub-menu type. The page, column and section break items after it are
    ''' separate commands, and each inserts one kind of break.
    ''' </summary>
    Friend WithEvents InsertBreakItem1 As InsertBreakItem
    ''' <summary>
    ''' This page-break item is declared separately from InsertPageBreakItem21 above. Each is its
    ''' own instance, so each must be linked wherever it should appear.
    ''' </summary>
    Friend WithEvents InsertPageBreakItem1 As InsertPageBreakItem
    Friend WithEvents InsertColumnBreakItem1 As InsertColumnBreakItem
    Friend WithEvents InsertSectionBreakNextPageItem1 As InsertSectionBreakNextPageItem
    Friend WithEvents InsertSectionBreakEvenPageItem1 As InsertSectionBreakEvenPageItem
    Friend WithEvents InsertSectionBreakOddPageItem1 As InsertSectionBreakOddPageItem
    ''' <summary>
    ''' The line numbering commands set a section's numbering mode: none, continuous, or restarting
    ''' per page or per section. ToggleParagraphSuppressLineNumbersItem excludes single paragraphs
    ''' from numbering.
    ''' </summary>
    Friend WithEvents ChangeSectionLineNumberingItem1 As ChangeSectionLineNumberingItem
    Friend WithEvents SetSectionLineNumberingNoneItem1 As SetSectionLineNumberingNoneItem
    Friend WithEvents SetSectionLineNumberingContinuousItem1 As SetSectionLineNumberingContinuousItem
    Friend WithEvents SetSectionLineNumberingRestartNewPageItem1 As SetSectionLineNumberingRestartNewPageItem
    Friend WithEvents SetSectionLineNumberingRestartNewSectionItem1 As SetSectionLineNumberingRestartNewSectionItem
    Friend WithEvents ToggleParagraphSuppressLineNumbersItem1 As ToggleParagraphSuppressLineNumbersItem
    Friend WithEvents ShowLineNumberingFormItem1 As ShowLineNumberingFormItem
    ''' <summary>
    ''' Page color sets the document background, and it shows in layout views.
    ''' </summary>
    Friend WithEvents ChangePageColorItem1 As ChangePageColorItem
    ''' <summary>
    ''' The table-of-contents items insert a contents field, refresh it, and mark paragraphs for
    ''' inclusion. A contents table does not change until its update command runs.
    ''' </summary>
    Friend WithEvents InsertTableOfContentsItem1 As InsertTableOfContentsItem
    Friend WithEvents UpdateTableOfContentsItem1 As UpdateTableOfContentsItem
    Friend WithEvents AddParagraphsToTableOfContentItem1 As AddParagraphsToTableOfContentItem
    ''' <summary>
    ''' Ten fields share one type, so in these declarations only the numbers in their names tell
    ''' them apart. Renaming or dropping one must be matched wherever the fields are used.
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
    ''' The caption items insert numbered captions for figures, tables and equations. The
    ''' table-of-figures items collect those captions into lists, which refresh only through
    ''' UpdateTableOfFiguresItem1.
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
    ''' The merge-field items insert merge fields and switch between showing field codes, field
    ''' results and merged data. They act only on the linked editor's fields.
    ''' </summary>
    Friend WithEvents InsertMergeFieldItem1 As InsertMergeFieldItem
    Friend WithEvents ShowAllFieldCodesItem1 As ShowAllFieldCodesItem
    Friend WithEvents ShowAllFieldResultsItem1 As ShowAllFieldResultsItem
    Friend WithEvents ToggleViewMergedDataItem1 As ToggleViewMergedDataItem
    ''' <summary>
    ''' Spell checking through this item relies on a spell checker attached to the editor.
    ''' ChangeLanguageItem sets the proofing language of the selected text.
    ''' </summary>
    Friend WithEvents CheckSpellingItem1 As CheckSpellingItem
    Friend WithEvents ChangeLanguageItem1 As ChangeLanguageItem
    ''' <summary>
    ''' Protection items lock the document, define editable ranges and unlock it. While the document
    ''' is protected, many of the other commands disable themselves.
    ''' </summary>
    Friend WithEvents ProtectDocumentItem1 As ProtectDocumentItem
    Friend WithEvents ChangeRangeEditingPermissionsItem1 As ChangeRangeEditingPermissionsItem
    Friend WithEvents UnprotectDocumentItem1 As UnprotectDocumentItem
    ''' <summary>
    ''' The comment items create, delete and move between document comments. The delete variants
    ''' differ in scope: the current comment, all comments shown, or all comments.
    ''' </summary>
    Friend WithEvents NewCommentItem1 As NewCommentItem
    Friend WithEvents DeleteCommentsItem1 As DeleteCommentsItem
    Friend WithEvents DeleteOneCommentItem1 As DeleteOneCommentItem
    Friend WithEvents DeleteAllCommentsShownItem1 As DeleteAllCommentsShownItem
    Friend WithEvents DeleteAllCommentsItem1 As DeleteAllCommentsItem
    Friend WithEvents PreviousCommentItem1 As PreviousCommentItem
    Friend WithEvents NextCommentItem1 As NextCommentItem
    Friend WithEvents ChangeCommentItem1 As ChangeCommentItem
    ''' <summary>
    ''' The view items switch between simple, draft and print layout. The ruler toggles and zoom
    ''' change only how the document is displayed, not its content.
    ''' </summary>
    Friend WithEvents SwitchToSimpleViewItem1 As SwitchToSimpleViewItem
    Friend WithEvents SwitchToDraftViewItem1 As SwitchToDraftViewItem
    Friend WithEvents SwitchToPrintLayoutViewItem1 As SwitchToPrintLayoutViewItem
    Friend WithEvents ToggleShowHorizontalRulerItem1 As ToggleShowHorizontalRulerItem
    Friend WithEvents ToggleShowVerticalRulerItem1 As ToggleShowVerticalRulerItem
    Friend WithEvents ZoomOutItem1 As ZoomOutItem
    Friend WithEvents ZoomInItem1 As ZoomInItem
    ''' <summary>
    ''' These navigation and option items work only in header/footer editing mode. Link-to-previous,
    ''' different-first-page and odd/even settings apply to the current section's headers and
    ''' footers.
    ''' </summary>
    Friend WithEvents GoToPageHeaderItem1 As GoToPageHeaderItem
    Friend WithEvents GoToPageFooterItem1 As GoToPageFooterItem
    Friend WithEvents GoToNextHeaderFooterItem1 As GoToNextHeaderFooterItem
    Friend WithEvents GoToPreviousHeaderFooterItem1 As GoToPreviousHeaderFooterItem
    Friend WithEvents ToggleLinkToPreviousItem1 As ToggleLinkToPreviousItem
    Friend WithEvents ToggleDifferentFirstPageItem1 As ToggleDifferentFirstPageItem
    Friend WithEvents ToggleDifferentOddAndEvenPagesItem1 As ToggleDifferentOddAndEvenPagesItem
    Friend WithEvents ClosePageHeaderFooterItem1 As ClosePageHeaderFooterItem
    ''' <summary>
    ''' The table style option toggles mark which parts of the selected table (first or last row or
    ''' column, banded rows or columns) take special formatting from the table style.
    ''' </summary>
    Friend WithEvents ToggleFirstRowItem1 As ToggleFirstRowItem
    Friend WithEvents ToggleLastRowItem1 As ToggleLastRowItem
    Friend WithEvents ToggleBandedRowsItem1 As ToggleBandedRowsItem
    Friend WithEvents ToggleFirstColumnItem1 As ToggleFirstColumnItem
    Friend WithEvents ToggleLastColumnItem1 As ToggleLastColumnItem
    Friend WithEvents ToggleBandedColumnsItem1 As ToggleBandedColumnsItem
    ''' <summary>
    ''' The table style gallery applies a style to the whole table at the caret, combined with the
    ''' option toggles above.
    ''' </summary>
    Friend WithEvents GalleryChangeTableStyleItem1 As GalleryChangeTableStyleItem
    Friend WithEvents ChangeTableBorderLineStyleItem1 As ChangeTableBorderLineStyleItem
    ''' <summary>
    ''' Supplies the line-style editor that ChangeTableBorderLineStyleItem1 shows. The border-weight
    ''' repository item further down plays the same role for the weight item.
    ''' </summary>
    Friend WithEvents RepositoryItemBorderLineStyle1 As DevExpress.XtraRichEdit.Forms.Design.RepositoryItemBorderLineStyle
    Friend WithEvents ChangeTableBorderLineWeightItem1 As ChangeTableBorderLineWeightItem
    Friend WithEvents RepositoryItemBorderLineWeight1 As DevExpress.XtraRichEdit.Forms.Design.RepositoryItemBorderLineWeight
    Friend WithEvents ChangeTableBorderColorItem1 As ChangeTableBorderColorItem
    ''' <summary>
    ''' ChangeTableBordersItem is a sub-menu type. Each border toggle after it adds or removes one
    ''' side of the border on the selected cells, and the reset item restores all borders.
    ''' </summary>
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
    ''' <summary>
    ''' The selection items extend the selection to the cell, column, row or whole table at the
    ''' caret. The delete and insert items that follow act on that selection.
    ''' </summary>
    Friend WithEvents SelectTableElementsItem1 As SelectTableElementsItem
    Friend WithEvents SelectTableCellItem1 As SelectTableCellItem
    Friend WithEvents SelectTableColumnItem1 As SelectTableColumnItem
    Friend WithEvents SelectTableRowItem1 As SelectTableRowItem
    Friend WithEvents SelectTableItem1 As SelectTableItem
    Friend WithEvents ShowTablePropertiesFormItem1 As ShowTablePropertiesFormItem
    ''' <summary>
    ''' ShowDeleteTableCellsFormItem opens a dialog that asks how the remaining cells should shift.
    ''' The column, row and table deletions run without asking.
    ''' </summary>
    Friend WithEvents DeleteTableElementsItem1 As DeleteTableElementsItem
    Friend WithEvents ShowDeleteTableCellsFormItem1 As ShowDeleteTableCellsFormItem
    Friend WithEvents DeleteTableColumnsItem1 As DeleteTableColumnsItem
    Friend WithEvents DeleteTableRowsItem1 As DeleteTableRowsItem
    Friend WithEvents DeleteTableItem1 As DeleteTableItem
    ''' <summary>
    ''' Row and column inserts are placed relative to the selection: rows above or below it, columns
    ''' to its left or right.
    ''' </summary>
    Friend WithEvents InsertTableRowAboveItem1 As InsertTableRowAboveItem
    Friend WithEvents InsertTableRowBelowItem1 As InsertTableRowBelowItem
    Friend WithEvents InsertTableColumnToLeftItem1 As InsertTableColumnToLeftItem
    Friend WithEvents InsertTableColumnToRightItem1 As InsertTableColumnToRightItem
    ''' <summary>
    ''' Merging needs a multi-cell selection. The split-cells form and SplitTableItem divide cells
    ''' or the table at the caret.
    ''' </summary>
    Friend WithEvents MergeTableCellsItem1 As MergeTableCellsItem
    Friend WithEvents ShowSplitTableCellsForm1 As ShowSplitTableCellsForm
    Friend WithEvents SplitTableItem1 As SplitTableItem
    ''' <summary>
    ''' The AutoFit items choose how column widths are set: fit to the contents, fit to the window,
    ''' or fixed widths.
    ''' </summary>
    Friend WithEvents ToggleTableAutoFitItem1 As ToggleTableAutoFitItem
    Friend WithEvents ToggleTableAutoFitContentsItem1 As ToggleTableAutoFitContentsItem
    Friend WithEvents ToggleTableAutoFitWindowItem1 As ToggleTableAutoFitWindowItem
    Friend WithEvents ToggleTableFixedColumnWidthItem1 As ToggleTableFixedColumnWidthItem
    ''' <summary>
    ''' The nine cell-alignment toggles cover every pairing of top/middle/bottom with
    ''' left/center/right. Only one of them can apply to a cell at a time.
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
    ''' The floating-object items act only while a floating picture or text box is selected. They
    ''' set its fill, its outline, and how text flows around it.
    ''' </summary>
    Friend WithEvents ChangeFloatingObjectFillColorItem1 As ChangeFloatingObjectFillColorItem
    Friend WithEvents ChangeFloatingObjectOutlineColorItem1 As ChangeFloatingObjectOutlineColorItem
    Friend WithEvents ChangeFloatingObjectOutlineWeightItem1 As ChangeFloatingObjectOutlineWeightItem
    ''' <summary>
    ''' Supplies the outline-weight editor that ChangeFloatingObjectOutlineWeightItem1 shows.
    ''' </summary>
    Friend WithEvents RepositoryItemFloatingObjectOutlineWeight1 As DevExpress.XtraRichEdit.Forms.Design.RepositoryItemFloatingObjectOutlineWeight
    ''' <summary>
    ''' The wrap types are exclusive: choosing Square, Tight, Through, Top and Bottom, Behind or In
    ''' Front replaces the object's previous wrapping.
    ''' </summary>
    Friend WithEvents ChangeFloatingObjectTextWrapTypeItem1 As ChangeFloatingObjectTextWrapTypeItem
    Friend WithEvents SetFloatingObjectSquareTextWrapTypeItem1 As SetFloatingObjectSquareTextWrapTypeItem
    Friend WithEvents SetFloatingObjectTightTextWrapTypeItem1 As SetFloatingObjectTightTextWrapTypeItem
    Friend WithEvents SetFloatingObjectThroughTextWrapTypeItem1 As SetFloatingObjectThroughTextWrapTypeItem
    Friend WithEvents SetFloatingObjectTopAndBottomTextWrapTypeItem1 As SetFloatingObjectTopAndBottomTextWrapTypeItem
    Friend WithEvents SetFloatingObjectBehindTextWrapTypeItem1 As SetFloatingObjectBehindTextWrapTypeItem
    Friend WithEvents SetFloatingObjectInFrontOfTextWrapTypeItem1 As SetFloatingObjectInFrontOfTextWrapTypeItem
    ''' <summary>
    ''' The nine alignment presets place the selected floating object at a fixed position on the
    ''' page, from top-left to bottom-right.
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
    ''' <summary>
    ''' The forward and backward sub-items group the z-order commands. Bring-to-front and
    ''' send-to-back jump to the extremes, while the plain forward and backward commands move one
    ''' layer at a time.
    ''' </summary>
    Friend WithEvents FloatingObjectBringForwardSubItem1 As FloatingObjectBringForwardSubItem
    Friend WithEvents FloatingObjectBringForwardItem1 As FloatingObjectBringForwardItem
    Friend WithEvents FloatingObjectBringToFrontItem1 As FloatingObjectBringToFrontItem
    Friend WithEvents FloatingObjectBringInFrontOfTextItem1 As FloatingObjectBringInFrontOfTextItem
    Friend WithEvents FloatingObjectSendBackwardSubItem1 As FloatingObjectSendBackwardSubItem
    Friend WithEvents FloatingObjectSendBackwardItem1 As FloatingObjectSendBackwardItem
    Friend WithEvents FloatingObjectSendToBackItem1 As FloatingObjectSendToBackItem
    Friend WithEvents FloatingObjectSendBehindTextItem1 As FloatingObjectSendBehindTextItem
    ''' <summary>
    ''' The contextual categories for header/footer, table and floating-picture tools are shown only
    ''' while the caret or selection is in the matching context, and the rich-edit UI switches them
    ''' on and off.
    ''' </summary>
    Friend WithEvents HeaderFooterToolsRibbonPageCategory1 As HeaderFooterToolsRibbonPageCategory
    Friend WithEvents HeaderFooterToolsDesignRibbonPage1 As HeaderFooterToolsDesignRibbonPage
    Friend WithEvents HeaderFooterToolsDesignNavigationRibbonPageGroup1 As HeaderFooterToolsDesignNavigationRibbonPageGroup
    Friend WithEvents HeaderFooterToolsDesignOptionsRibbonPageGroup1 As HeaderFooterToolsDesignOptionsRibbonPageGroup
    Friend WithEvents HeaderFooterToolsDesignCloseRibbonPageGroup1 As HeaderFooterToolsDesignCloseRibbonPageGroup
    ''' <summary>
    ''' The table tools category holds the Design and Layout pages. Their groups host the table
    ''' items declared above.
    ''' </summary>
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
    ''' <summary>
    ''' The floating picture tools category holds a single Format page with the shape-style and
    ''' arrange groups.
    ''' </summary>
    Friend WithEvents FloatingPictureToolsRibbonPageCategory1 As FloatingPictureToolsRibbonPageCategory
    Friend WithEvents FloatingPictureToolsFormatPage1 As FloatingPictureToolsFormatPage
    Friend WithEvents FloatingPictureToolsShapeStylesPageGroup1 As FloatingPictureToolsShapeStylesPageGroup
    Friend WithEvents FloatingPictureToolsArrangePageGroup1 As FloatingPictureToolsArrangePageGroup
    ''' <summary>
    ''' The standard pages (File, Home, Insert, Page Layout, References, Review, View) and their
    ''' groups are the containers the command items are placed into. Without these links the items
    ''' would not show in the ribbon.
    ''' </summary>
    Friend WithEvents FileRibbonPage1 As FileRibbonPage
    Friend WithEvents CommonRibbonPageGroup1 As CommonRibbonPageGroup
    Friend WithEvents InfoRibbonPageGroup1 As InfoRibbonPageGroup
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
    Friend WithEvents ReviewRibbonPage1 As ReviewRibbonPage
    Friend WithEvents DocumentProofingRibbonPageGroup1 As DocumentProofingRibbonPageGroup
    Friend WithEvents DocumentCommentRibbonPageGroup1 As DocumentCommentRibbonPageGroup
    Friend WithEvents ViewRibbonPage1 As ViewRibbonPage
    Friend WithEvents DocumentViewsRibbonPageGroup1 As DocumentViewsRibbonPageGroup
    Friend WithEvents ShowRibbonPageGroup1 As ShowRibbonPageGroup
    Friend WithEvents ZoomRibbonPageGroup1 As ZoomRibbonPageGroup
    ''' <summary>
    ''' The bar controller links the command items to one RichEditControl, and all item commands run
    ''' against that editor. With two editors declared here, this link decides which one the ribbon
    ''' edits.
    ''' </summary>
    Friend WithEvents RichEditBarController1 As DevExpress.XtraRichEdit.UI.RichEditBarController
    ''' <summary>
    ''' This second editor is separate from ReplyRichEdit: it has its own document and undo history,
    ''' so the ribbon's commands reach it only if the controller is linked to it.
    ''' </summary>
    Friend WithEvents ReceivedEmailRichEdit As DevExpress.XtraRichEdit.RichEditControl
    ''' <summary>
    ''' A split container holds two resizable panels, which allows the received mail and the reply
    ''' to be sized against each other.
    ''' </summary>
    Friend WithEvents SplitContainerControl As DevExpress.XtraEditors.SplitContainerControl
    ''' <summary>
    ''' The three group controls give the received mail, the reply and the boilerplates each a
    ''' captioned frame.
    ''' </summary>
    Friend WithEvents ReceivedEmailGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents EMailReplyGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BoilerplatesGroup As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' These labels are separate display controls with no data binding shown here. Their text must
    ''' be set from code, for example from the stored conversation.
    ''' </summary>
    Friend WithEvents CarbonCopyLabelControl As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' The name is kept as declared; renaming it must be matched wherever the field is used.
    ''' </summary>
    Friend WithEvents RecipinetLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SenderLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReceivedLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SubjectLabelControl As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' A SpellChecker acts on the controls it is attached to. The check-spelling ribbon item
    ''' depends on a spell checker being available to the editor.
    ''' </summary>
    Friend WithEvents SpellChecker As DevExpress.XtraSpellChecker.SpellChecker
    ''' <summary>
    ''' The field and its type share a name. Inside this class, the identifier in an expression
    ''' resolves to the field, so reaching shared members of the type may need the full type name.
    ''' </summary>
    Friend WithEvents BoilerplateControl As BoilerplateControl

#Region "private Members"

    ''' <summary>
    ''' Holds the conversation the control works with. It has no initializer, so it holds the type's
    ''' default value until it is assigned.
    ''' </summary>
    Private _Conversation As VellaTo.GeneralDefinitions.Struct_Conversation

    ''' <summary>
    ''' A Boolean field without an initializer, so it is False from construction until something
    ''' sets it.
    ''' </summary>
    Private AwaitContent As Boolean
#End Region

End Class
