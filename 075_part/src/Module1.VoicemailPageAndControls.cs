internal partial class Module1
{
  private const int WndHandleOffset = 32;

  /// <summary>
  /// Byte offsets of the property page's fields, read and written through FieldAt. Each field is a
  /// 32-bit value except Recording, which is written as a single byte. SoundName, SoundCombo,
  /// PlayButton and DeleteButton are embedded objects, so their offsets are used as addresses
  /// rather than read as values.
  /// </summary>
  private static class PageLayout
  {
    public const int UserData = 172;
    public const int GlobalData = 176;
    public const int TimerId = 184;
    public const int SoundState = 188;
    public const int Recording = 192;
    public const int SoundName = 196;
    public const int HistoryList = 200;
    public const int RIPageNum = 208;
    public const int SoundCombo = 332;
    public const int PlayButton = 680;
    public const int DeleteButton = 796;
  }

  /// <summary>
  /// Byte offsets of the selection state kept inside a CBmpList. ShiftDown and CtrlDown hold 1
  /// while the key is held. Anchor holds the index where a Shift range starts, or -1 when no range
  /// has been started.
  /// </summary>
  private static class BmpListLayout
  {
    public const int Anchor = 116;
    public const int ShiftDown = 120;
    public const int CtrlDown = 124;
  }

  /// <summary>
  /// MultipleSelStyle is a style bit tested against what eoa returns, not a message.
  /// SelectionChanged and CheckChanged are sent to the parent window; the other values are sent to
  /// the list box itself.
  /// </summary>
  private static class ListBoxMessages
  {
    public const uint MultipleSelStyle = 8u;
    public const uint SelItemRangeEx = 387u;
    public const uint SetSel = 389u;
    public const uint GetSel = 391u;
    public const uint GetCount = 395u;
    public const uint GetSelCount = 400u;
    public const uint GetSelItems = 401u;
    public const uint SetCaretIndex = 414u;
    public const uint GetCaretIndex = 415u;
    public const uint SelectionChanged = 5683u;
    public const uint CheckChanged = 1280u;
  }

  private static class VirtualKeys
  {
    public const uint Shift = 16u;
    public const uint Control = 17u;
    public const uint Space = 32u;
    public const uint PageUp = 33u;
    public const uint PageDown = 34u;
    public const uint End = 35u;
    public const uint Home = 36u;
    public const uint Up = 38u;
    public const uint Down = 40u;
    public const uint A = 65u;
  }

  /// <summary>
  /// The horizontal and vertical alignment bits are masked separately. When the masked value is
  /// neither of the two named choices, including when both bits are set, the image is centred on
  /// that axis.
  /// </summary>
  private static class ButtonStyles
  {
    public const uint HorzMask = 768u;
    public const uint Left = 256u;
    public const uint Right = 512u;
    public const uint VertMask = 3072u;
    public const uint Top = 1024u;
    public const uint Bottom = 2048u;
  }

  /// <summary>
  /// Treats obj as raw bytes and returns a pointer to the 32-bit int at offset, so every field
  /// written through it is four bytes wide.
  /// </summary>
  private static unsafe int* FieldAt(void* obj, int offset) => (int*) ((byte*) obj + offset);

  /// <summary>
  /// Reads the window handle stored at WndHandleOffset in any window object.
  /// </summary>
  private static unsafe int HwndOf(void* wnd) => *FieldAt(wnd, WndHandleOffset);

  /// <summary>
  /// Only stores the four arguments. Pointers are stored as 32-bit ints, and the timer, sound and
  /// recording fields are left untouched.
  /// </summary>
  internal static unsafe void VoicemailRedirectionPage_Init(
    CStdVoicemailRedirectionPage* page,
    CCDSUserData* pUserData,
    GlobalDataCtx* pGlobalData,
    int nRIPageNum,
    CHistoryList* pHL)
  {
    *FieldAt(page, PageLayout.UserData) = (int) pUserData;
    *FieldAt(page, PageLayout.GlobalData) = (int) pGlobalData;
    *FieldAt(page, PageLayout.RIPageNum) = nRIPageNum;
    *FieldAt(page, PageLayout.HistoryList) = (int) pHL;
  }

  internal static unsafe void VoicemailRedirectionPage_UpdateSoundButtons(CStdVoicemailRedirectionPage* page)
  {
    // cqw runs before the combo box is read so that the sound name and the button states reflect
    // its result.
    cqw(page);
    ATL.br* soundName = (ATL.br*) ((byte*) page + PageLayout.SoundName);
    CComboBox* soundCombo = (CComboBox*) ((byte*) page + PageLayout.SoundCombo);
    enu((CWnd*) soundCombo, soundName);
    SetRealName(soundName);
    // Play is checked before Delete here; OnRecordSound checks them in the reverse order. Both use
    // the same global data and combo box.
    CheckPlaySoundButtonStateEx(*FieldAt(page, PageLayout.GlobalData), soundCombo, (CImageButtonWithStyle*) ((byte*) page + PageLayout.PlayButton));
    CheckDeleteSoundButtonStateEx(*FieldAt(page, PageLayout.GlobalData), soundCombo, (CImageButtonWithStyle*) ((byte*) page + PageLayout.DeleteButton));
  }

  /// <summary>
  /// The button state is refreshed first so the click handler sees the current selection.
  /// </summary>
  internal static unsafe void VoicemailRedirectionPage_OnRecordSound(CStdVoicemailRedirectionPage* page)
  {
    VoicemailRedirectionPage_UpdateSoundButtons(page);
    CComboBox* soundCombo = (CComboBox*) ((byte*) page + PageLayout.SoundCombo);
    // A zero result means recording did not start, so the state, flag and timer are left as they
    // were.
    if (OnRecordSoundButtonClick(*FieldAt(page, PageLayout.GlobalData), soundCombo, (ATL.br*) ((byte*) page + PageLayout.SoundName)) == 0)
      return;
    *FieldAt(page, PageLayout.SoundState) = 2;
    *(sbyte*) ((byte*) page + PageLayout.Recording) = 1;
    *FieldAt(page, PageLayout.TimerId) = (int) SetTimer(HwndOf(page), 1u, 400u, 0);
    CheckDeleteSoundButtonStateEx(*FieldAt(page, PageLayout.GlobalData), soundCombo, (CImageButtonWithStyle*) ((byte*) page + PageLayout.DeleteButton));
    CheckPlaySoundButtonStateEx(*FieldAt(page, PageLayout.GlobalData), soundCombo, (CImageButtonWithStyle*) ((byte*) page + PageLayout.PlayButton));
  }

  internal static unsafe void VoicemailRedirectionPage_OnSoundChanged(CStdVoicemailRedirectionPage* page)
  {
    VoicemailRedirectionPage_UpdateSoundButtons(page);
  }

  /// <summary>
  /// Returns 0 and saves nothing when crd returns 0. Otherwise it runs crh and cqs in order, writes
  /// the settings through SaveRISettings and returns efr's result.
  /// </summary>
  internal static unsafe int VoicemailRedirectionPage_OnApply(CStdVoicemailRedirectionPage* page)
  {
    cqw(page);
    if (crd(page) == 0)
      return 0;
    crh(page);
    cqs(page);
    SaveRISettings(*FieldAt(page, PageLayout.GlobalData));
    return efr((CPropertyPage*) page);
  }

  internal static unsafe void VoicemailRedirectionPage_OnDestroy(CStdVoicemailRedirectionPage* page)
  {
    // A zero ID means no timer is running. The field is cleared after the kill so a second destroy
    // does not kill the timer again.
    uint timerId = (uint) *FieldAt(page, PageLayout.TimerId);
    if (timerId != 0U)
    {
      KillTimer(HwndOf(page), timerId);
      *FieldAt(page, PageLayout.TimerId) = 0;
    }
    // enp runs whether or not a timer was active.
    enp((CWnd*) page);
  }

  internal static unsafe int VoicemailRedirectionPage_MessageBox(
    CWnd* wnd,
    char* lpszText,
    char* lpszCaption,
    uint nType)
  {
    return enr(wnd, lpszText, lpszCaption, nType);
  }

  /// <summary>
  /// The ID is cut to 16 bits before use. Resource type 2 is the Windows bitmap type, so the module
  /// holding that bitmap is located first and its handle is passed to LoadBitmapW. The resulting
  /// handle is then attached through enx.
  /// </summary>
  internal static unsafe int Bitmap_LoadBitmap(CBitmap* bitmap, uint nIDResource)
  {
    ushort resourceId = (ushort) nIDResource;
    return enx((CGdiObject*) bitmap, (void*) LoadBitmapW(AfxFindResourceHandle(resourceId, 2), resourceId));
  }

  internal static unsafe uint BmpList_GetTouchItem(CBmpList* list, CPoint ptTouch)
  {
    return 0;
  }

  internal static unsafe AFX_MSGMAP* BmpList_GetMessageMap(CBmpList* list) => cry();

  /// <summary>
  /// Applies only to lists with the multiple-selection style bit set. Shift and Ctrl presses just
  /// set flags. Navigation keys run custom selection logic, and every other path notifies the
  /// parent with SelectionChanged.
  /// </summary>
  internal static unsafe void BmpList_OnKeyDown(
    CBmpList* list,
    uint nChar,
    uint nRepCnt,
    uint nFlags)
  {
    // Single-selection lists go straight to ent and return, so no SelectionChanged is sent for
    // them.
    if ((eoa((CWnd*) list) & ListBoxMessages.MultipleSelStyle) == 0U)
    {
      ent((CWnd*) list);
      return;
    }
    // Modifier presses return before the parent notification because the selection has not
    // changed.
    if (nChar == VirtualKeys.Shift)
    {
      *FieldAt(list, BmpListLayout.ShiftDown) = 1;
      return;
    }
    if (nChar == VirtualKeys.Control)
    {
      *FieldAt(list, BmpListLayout.CtrlDown) = 1;
      return;
    }
    int hwnd = HwndOf(list);
    switch (nChar)
    {
      case VirtualKeys.Up:
      case VirtualKeys.Home:
      case VirtualKeys.PageUp:
        // With a non-empty list and the caret already on item 0, moving up cannot move the caret,
        // so only the edge item's selection is adjusted.
        if (SendMessageW(hwnd, ListBoxMessages.GetCount, 0U, 0) > 0 && SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0) == 0)
          BmpList_SelectAtEdge(list);
        else
          BmpList_MoveSelection(list, nChar);
        break;
      case VirtualKeys.Down:
      case VirtualKeys.End:
      case VirtualKeys.PageDown:
        // Mirrors the upward case: a caret on the last item, index count-1, is treated as the
        // edge. For example, with 5 items and the caret at 4, Down goes to BmpList_SelectAtEdge.
        if (SendMessageW(hwnd, ListBoxMessages.GetCount, 0U, 0) > 0 && SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0) == SendMessageW(hwnd, ListBoxMessages.GetCount, 0U, 0) - 1)
          BmpList_SelectAtEdge(list);
        else
          BmpList_MoveSelection(list, nChar);
        break;
      case VirtualKeys.A:
        if (*FieldAt(list, BmpListLayout.CtrlDown) != 0)
        {
          // Passing -1 as the index with select 1 selects every item. The anchor is then cleared
          // so a later Shift move starts a new range.
          SendMessageW(hwnd, ListBoxMessages.SetSel, 1U, -1);
          *FieldAt(list, BmpListLayout.Anchor) = -1;
        }
        else
          ent((CWnd*) list);
        break;
      // Space changes nothing itself, but the parent is still notified below.
      case VirtualKeys.Space:
        break;
      default:
        ent((CWnd*) list);
        break;
    }
    // The parent is found by handle through GetParent and ens, then receives SelectionChanged
    // after every handled key.
    SendMessageW(HwndOf(ens(GetParent(HwndOf(list)))), ListBoxMessages.SelectionChanged, 0U, 0);
  }

  /// <summary>
  /// Runs when the caret is at the first or last item. If the caret item is unselected and Ctrl is
  /// up, it becomes the only selection, and with Shift held it also becomes the anchor. If the
  /// caret item is already selected with no modifier held, it is reselected alone, which clears any
  /// other selection.
  /// </summary>
  private static unsafe void BmpList_SelectAtEdge(CBmpList* list)
  {
    int hwnd = HwndOf(list);
    int caret = SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0);
    if (SendMessageW(hwnd, ListBoxMessages.GetSel, (uint) caret, 0) == 0 && *FieldAt(list, BmpListLayout.CtrlDown) == 0)
    {
      BmpList_SetSel(list, SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0), 1);
      if (*FieldAt(list, BmpListLayout.ShiftDown) != 0)
        *FieldAt(list, BmpListLayout.Anchor) = SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0);
    }
    else
    {
      caret = SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0);
      if (SendMessageW(hwnd, ListBoxMessages.GetSel, (uint) caret, 0) > 0 && *FieldAt(list, BmpListLayout.CtrlDown) == 0 && *FieldAt(list, BmpListLayout.ShiftDown) == 0)
        BmpList_SetSel(list, SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0), 1);
    }
  }

  /// <summary>
  /// Plain moves select only the new caret item. Ctrl moves go to ent and drop the anchor. Shift
  /// moves select the range between the anchor and the caret.
  /// </summary>
  private static unsafe void BmpList_MoveSelection(CBmpList* list, uint nChar)
  {
    int hwnd = HwndOf(list);
    // The Shift state is read once; later checks use this copy.
    int shiftDown = *FieldAt(list, BmpListLayout.ShiftDown);
    if (shiftDown == 0 && *FieldAt(list, BmpListLayout.CtrlDown) == 0)
      *FieldAt(list, BmpListLayout.Anchor) = -1;
    if (*FieldAt(list, BmpListLayout.CtrlDown) != 0)
    {
      ent((CWnd*) list);
      *FieldAt(list, BmpListLayout.Anchor) = -1;
      return;
    }
    if (shiftDown == 0)
    {
      BmpList_MoveCaret(list, nChar);
      BmpList_SetSel(list, SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0), 1);
      return;
    }
    // The anchor is captured before the caret moves, so the starting item is part of the range.
    if (*FieldAt(list, BmpListLayout.Anchor) == -1)
      *FieldAt(list, BmpListLayout.Anchor) = SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0);
    BmpList_MoveCaret(list, nChar);
    int caret = SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0);
    int anchor = *FieldAt(list, BmpListLayout.Anchor);
    // The range is always passed low-to-high. For example, with anchor 2 and caret 5, items 2 to 5
    // are selected; with caret 0, items 0 to 2 are selected.
    if (caret > anchor)
      BmpList_SelItemRange(list, 1, anchor, caret);
    else if (caret == anchor)
      BmpList_SetSel(list, anchor, 1);
    else
      BmpList_SelItemRange(list, 1, caret, anchor);
  }

  /// <summary>
  /// Only Up, Down, Home and End move the caret here. PageUp and PageDown fall to ent.
  /// </summary>
  private static unsafe void BmpList_MoveCaret(CBmpList* list, uint nChar)
  {
    int hwnd = HwndOf(list);
    switch (nChar)
    {
      case VirtualKeys.Up:
        // No lower bound is checked here, but callers reach this with the caret above 0 for Up and
        // below count-1 for Down.
        BmpList_SetCaretIndex(list, SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0) - 1, 1);
        break;
      case VirtualKeys.Down:
        BmpList_SetCaretIndex(list, SendMessageW(hwnd, ListBoxMessages.GetCaretIndex, 0U, 0) + 1, 1);
        break;
      case VirtualKeys.Home:
        BmpList_SetCaretIndex(list, 0, 1);
        break;
      case VirtualKeys.End:
        BmpList_SetCaretIndex(list, SendMessageW(hwnd, ListBoxMessages.GetCount, 0U, 0) - 1, 1);
        break;
      default:
        ent((CWnd*) list);
        break;
    }
  }

  /// <summary>
  /// In both branches the key goes on to ent. For multiple-selection lists, releasing Shift or Ctrl
  /// also clears its flag first.
  /// </summary>
  internal static unsafe void BmpList_OnKeyUp(
    CBmpList* list,
    uint nChar,
    uint nRepCnt,
    uint nFlags)
  {
    if ((eoa((CWnd*) list) & ListBoxMessages.MultipleSelStyle) == 0U)
    {
      ent((CWnd*) list);
    }
    else
    {
      if (nChar == VirtualKeys.Shift)
        *FieldAt(list, BmpListLayout.ShiftDown) = 0;
      if (nChar == VirtualKeys.Control)
        *FieldAt(list, BmpListLayout.CtrlDown) = 0;
      ent((CWnd*) list);
    }
  }

  internal static unsafe void BmpList_OnMouseMessage(
    CBmpList* list,
    uint nFlags,
    CPoint point)
  {
    ent((CWnd*) list);
  }

  /// <summary>
  /// Returns the list to no modifiers held and no anchor, the state BmpList_MoveSelection treats as
  /// a fresh start.
  /// </summary>
  internal static unsafe void BmpList_ResetSelectionState(CBmpList* list)
  {
    *FieldAt(list, BmpListLayout.ShiftDown) = 0;
    *FieldAt(list, BmpListLayout.CtrlDown) = 0;
    *FieldAt(list, BmpListLayout.Anchor) = -1;
  }

  internal static unsafe int BmpList_SetCaretIndex(
    CBmpList* list,
    int nIndex,
    int bScroll)
  {
    // bScroll is cut to 16 bits and sent as the message's lParam.
    return SendMessageW(HwndOf(list), ListBoxMessages.SetCaretIndex, (uint) nIndex, (ushort) bScroll);
  }

  /// <summary>
  /// Returns a buffer holding the selected indexes. The caller must free it with delete.
  /// </summary>
  private static unsafe int* BmpList_GetSelectedItems(CBmpList* list, out int selCount)
  {
    int hwnd = HwndOf(list);
    selCount = SendMessageW(hwnd, ListBoxMessages.GetSelCount, 0U, 0);
    // Four bytes per index. Counts above 1073741823, or negative counts seen as unsigned, would
    // overflow when shifted, so -1 is requested instead. For example, 3 selected items give 12
    // bytes.
    int bufferSize = (uint) selCount <= 1073741823U ? selCount << 2 : -1;
    int* selItems = (int*) ejo((uint) bufferSize);
    SendMessageW(hwnd, ListBoxMessages.GetSelItems, (uint) selCount, (int) selItems);
    return selItems;
  }

  /// <summary>
  /// For multiple-selection lists, items outside nFirstItem..nLastItem are deselected first, so
  /// selecting a range leaves exactly that range selected.
  /// </summary>
  internal static unsafe int BmpList_SelItemRange(
    CBmpList* list,
    int bSelect,
    int nFirstItem,
    int nLastItem)
  {
    if ((eoa((CWnd*) list) & ListBoxMessages.MultipleSelStyle) == 0U)
      return ListBox_SelItemRange((CListBox*) list, bSelect, nFirstItem, nLastItem);
    int selCount;
    int* selItems = BmpList_GetSelectedItems(list, out selCount);
    for (int index = 0; index < selCount; ++index)
    {
      int item = selItems[index];
      if (item < nFirstItem || item > nLastItem)
        SendMessageW(HwndOf(list), ListBoxMessages.SetSel, 0U, item);
    }
    delete((void*) selItems);
    return ListBox_SelItemRange((CListBox*) list, bSelect, nFirstItem, nLastItem);
  }

  /// <summary>
  /// For multiple-selection lists, every other selected item is cleared first. SetSel is sent only
  /// if the item's state differs from bSelect; otherwise 1 is returned without sending.
  /// </summary>
  internal static unsafe int BmpList_SetSel(
    CBmpList* list,
    int nIndex,
    int bSelect)
  {
    if ((eoa((CWnd*) list) & ListBoxMessages.MultipleSelStyle) == 0U)
      return SendMessageW(HwndOf(list), ListBoxMessages.SetSel, (uint) bSelect, nIndex);
    int selCount;
    int* selItems = BmpList_GetSelectedItems(list, out selCount);
    for (int index = 0; index < selCount; ++index)
    {
      int item = selItems[index];
      if (item != nIndex)
        SendMessageW(HwndOf(list), ListBoxMessages.SetSel, 0U, item);
    }
    delete((void*) selItems);
    return SendMessageW(HwndOf(list), ListBoxMessages.GetSel, (uint) nIndex, 0) != bSelect ? SendMessageW(HwndOf(list), ListBoxMessages.SetSel, (uint) bSelect, nIndex) : 1;
  }

  internal static unsafe void Wnd_OnMouseMessage(
    CWnd* wnd,
    uint nFlags,
    CPoint point)
  {
    ent(wnd);
  }

  /// <summary>
  /// The same message selects when the first index is not above the second, and deselects when the
  /// indexes are swapped, which is why bSelect only changes the argument order.
  /// </summary>
  internal static unsafe int ListBox_SelItemRange(
    CListBox* listBox,
    int bSelect,
    int nFirstItem,
    int nLastItem)
  {
    return bSelect != 0 ? SendMessageW(HwndOf(listBox), ListBoxMessages.SelItemRangeEx, (uint) nFirstItem, nLastItem) : SendMessageW(HwndOf(listBox), ListBoxMessages.SelItemRangeEx, (uint) nLastItem, nFirstItem);
  }

  internal static unsafe AFX_MSGMAP* EditSeconds_GetMessageMap(CEditSeconds* edit) => ctb();

  internal static unsafe AFX_MSGMAP* HandleCheckListBox_GetMessageMap(
    CHandleCheckListBox* box)
  {
    return cth();
  }

  internal static unsafe void HandleCheckListBox_SetCheck(
    CHandleCheckListBox* box,
    int nIndex,
    int nCheck)
  {
    eon((CCheckListBox*) box, nIndex, nCheck);
  }

  /// <summary>
  /// Lists with no items still get a 4-byte buffer, and the copy loop then does not run. The buffer
  /// is freed by HandleCheckListBox_NotifyCheckChange with ebp.
  /// </summary>
  private static unsafe int* HandleCheckListBox_SaveChecks(CHandleCheckListBox* box, int count)
  {
    int* savedChecks;
    if (count < 1)
      savedChecks = (int*) ejo(4U);
    else
      savedChecks = (int*) ejo((uint) ((uint) count <= 1073741823U ? count << 2 : -1));
    for (int index = 0; index < count; ++index)
      savedChecks[index] = eom((CCheckListBox*) box, index);
    return savedChecks;
  }

  /// <summary>
  /// Compares the saved check states with the current ones and reports only the first index that
  /// differs. It always frees savedChecks, then sends CheckChanged to the parent with the index and
  /// 1 if the new state is 1, otherwise 0.
  /// </summary>
  private static unsafe void HandleCheckListBox_NotifyCheckChange(
    CHandleCheckListBox* box,
    int* savedChecks,
    int count)
  {
    int changedIndex = -1;
    int isChecked = 0;
    for (int index = 0; index < count; ++index)
    {
      if (savedChecks[index] != eom((CCheckListBox*) box, index))
      {
        changedIndex = index;
        isChecked = eom((CCheckListBox*) box, index) == 1 ? 1 : 0;
        break;
      }
    }
    ebp((void*) savedChecks);
    // No difference means the parent gets no message.
    if (changedIndex == -1)
      return;
    SendMessageW(HwndOf(ens(GetParent(HwndOf(box)))), ListBoxMessages.CheckChanged, (uint) changedIndex, isChecked);
  }

  /// <summary>
  /// The snapshot must be taken before eol runs so that a check toggled by the click can be
  /// detected afterwards. The same count is used for saving and comparing.
  /// </summary>
  internal static unsafe void HandleCheckListBox_OnLButtonDown(
    CHandleCheckListBox* box,
    uint nFlags,
    CPoint point)
  {
    int count = SendMessageW(HwndOf(box), ListBoxMessages.GetCount, 0U, 0);
    int* savedChecks = HandleCheckListBox_SaveChecks(box, count);
    eol((CCheckListBox*) box, nFlags, point);
    HandleCheckListBox_NotifyCheckChange(box, savedChecks, count);
  }

  /// <summary>
  /// Same snapshot, call and compare order as the single-click handler, with eok in place of eol.
  /// </summary>
  internal static unsafe void HandleCheckListBox_OnLButtonDblClk(
    CHandleCheckListBox* box,
    uint nFlags,
    CPoint point)
  {
    int count = SendMessageW(HwndOf(box), ListBoxMessages.GetCount, 0U, 0);
    int* savedChecks = HandleCheckListBox_SaveChecks(box, count);
    eok((CCheckListBox*) box, nFlags, point);
    HandleCheckListBox_NotifyCheckChange(box, savedChecks, count);
  }

  /// <summary>
  /// Same snapshot, call and compare order, so key toggles are reported too.
  /// </summary>
  internal static unsafe void HandleCheckListBox_OnKeyDown(
    CHandleCheckListBox* box,
    uint nChar,
    uint nRepCnt,
    uint nFlags)
  {
    int count = SendMessageW(HwndOf(box), ListBoxMessages.GetCount, 0U, 0);
    int* savedChecks = HandleCheckListBox_SaveChecks(box, count);
    eoj((CCheckListBox*) box, nChar, nRepCnt, nFlags);
    HandleCheckListBox_NotifyCheckChange(box, savedChecks, count);
  }

  internal static unsafe void CheckListBox_ForwardToListBox(
    CCheckListBox* box)
  {
    eoc((CListBox*) box);
  }

  internal static unsafe CRuntimeClass* HandleCheckListBox_GetRuntimeClass()
  {
    return eoo();
  }

  internal static unsafe AFX_MSGMAP* ImageButtonWithStyle_GetMessageMap(
    CImageButtonWithStyle* button)
  {
    return cty();
  }

  /// <summary>
  /// Reads left at offset 0 and right at offset 8. When cx is wider than the rect, left is returned
  /// whatever the style. For example, with left 10, right 110 and cx 40, centring gives
  /// (100-40)/2+10 = 40.
  /// </summary>
  internal static unsafe int ImageButtonWithStyle_GetAlignedRect_X(
    int cx,
    CRect* Rect,
    uint style)
  {
    int left = *FieldAt(Rect, 0);
    int x = left;
    int right = *FieldAt(Rect, 8);
    int width = right - left;
    if (cx <= width)
    {
      uint align = style & ButtonStyles.HorzMask;
      if (align == ButtonStyles.Left)
        x = left;
      else if (align == ButtonStyles.Right)
        x = right - cx;
      else
        x = (width - cx) / 2 + left;
    }
    return x;
  }

  /// <summary>
  /// Reads top at offset 4 and bottom at offset 12. cy is clamped to the height first, so an
  /// oversized image aligns as if it filled the rect. For example, with top 0, bottom 20 and cy 30,
  /// cy becomes 20 and every alignment returns 0.
  /// </summary>
  internal static unsafe int ImageButtonWithStyle_GetAlignedRect_Y(
    int cy,
    CRect* Rect,
    uint style)
  {
    int bottom = *FieldAt(Rect, 12);
    int top = *FieldAt(Rect, 4);
    int height = bottom - top;
    if (cy > height)
      cy = height;
    int y;
    uint align = style & ButtonStyles.VertMask;
    if (align == ButtonStyles.Top)
      y = top;
    else if (align == ButtonStyles.Bottom)
      y = bottom - cy;
    else
      y = (height - cy) / 2 + top;
    return y;
  }

  internal static unsafe AFX_MSGMAP* ListCtrlFixed_GetMessageMap(CListCtrlFixed* listCtrl)
  {
    return cui();
  }
}
