/*
 * Implements data exchange, object creation and control-state handlers for several MFC dialogs and
 * property pages. Every field and child control is reached through a fixed byte offset from the
 * dialog pointer, and each control's window handle sits at offset 32 of its wrapper.
 * DoDataExchange methods bind control IDs to those offsets. Handlers read the bound flags or query
 * controls with SendMessageW, then switch dependent controls with veo, often cascading from a
 * broad flag to a narrower one. The queue dialog's timer, stop, sound-change and destroy handlers
 * share a playback state, a timer ID and a blinking button ID.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
  {
  /// <summary>
  /// Branches on the flag at 1232, which is read after vvj(dialog, 1). When the flag is set, it
  /// sends BM_SETCHECK with 1 to the handle at 1268, which is the window of the control at 1236. It
  /// then refreshes the sound controls, passes 0 to veo for 1236 and 1356, and selects index 11 in
  /// the combo at 1388, the window of 1356. When the flag is clear, 1236 gets 1, and 1356 gets 1
  /// only if the flag at 1352 is also set.
  /// </summary>
  internal static unsafe void SayTextDlg_OnOptionChanged(CSayTextDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    if (*(int*)((nint)dialog + 1232) != 0)
      {
      SendMessageW(*(HWND__**)((nint)dialog + 1268), 241, 1, 0);
      // This runs before the veo(…, 0) calls below, so 1356 ends at 0 here even if
      // UpdateSoundControls passed it 1.
      Module1.SayTextDlg_UpdateSoundControls(dialog);
      veo((CWnd*)((nint)dialog + 1236), 0);
      veo((CWnd*)((nint)dialog + 1356), 0);
      SendMessageW(*(HWND__**)((nint)dialog + 1388), 334, 11, 0);
      return;
      }
    veo((CWnd*)((nint)dialog + 1236), 1);
    if (*(int*)((nint)dialog + 1352) == 0)
      return;
    veo((CWnd*)((nint)dialog + 1356), 1);
    }

  /// <summary>
  /// Cascades on the flag at 1352. When it is set, 1356 and 1472 get 1, and the deeper controls are
  /// left to the checkbox test in UpdateCheckDependentControls. When it is clear, all four controls
  /// and IDs 1210 and 1211 get 0 whatever the checkbox holds. So 1588, 1704, 1210 and 1211 get 1
  /// only when 1352 is nonzero and that box is checked.
  /// </summary>
  internal static unsafe void SayTextDlg_UpdateSoundControls(CSayTextDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    if (*(int*)((nint)dialog + 1352) != 0)
      {
      veo((CWnd*)((nint)dialog + 1356), 1);
      veo((CWnd*)((nint)dialog + 1472), 1);
      Module1.SayTextDlg_UpdateCheckDependentControls(dialog);
      }
    else
      {
      veo((CWnd*)((nint)dialog + 1356), 0);
      veo((CWnd*)((nint)dialog + 1472), 0);
      veo((CWnd*)((nint)dialog + 1588), 0);
      veo((CWnd*)((nint)dialog + 1704), 0);
      veo(vic((CWnd*)dialog, 1210), 0);
      veo(vic((CWnd*)dialog, 1211), 0);
      }
    }

  internal static unsafe void SayTextDlg_UpdateCheckDependentControls(CSayTextDlg* dialog)
    {
    // Sends BM_GETCHECK to the control at 1472, whose handle is at 1504. Only BST_CHECKED (1)
    // takes the first branch, so an indeterminate result of 2 counts as unchecked.
    if (SendMessageW(*(HWND__**)((nint)dialog + 1504), 240, 0, 0) == 1)
      {
      veo((CWnd*)((nint)dialog + 1588), 1);
      veo((CWnd*)((nint)dialog + 1704), 1);
      veo(vic((CWnd*)dialog, 1210), 1);
      veo(vic((CWnd*)dialog, 1211), 1);
      }
    else
      {
      veo((CWnd*)((nint)dialog + 1588), 0);
      veo((CWnd*)((nint)dialog + 1704), 0);
      veo(vic((CWnd*)dialog, 1210), 0);
      veo(vic((CWnd*)dialog, 1211), 0);
      }
    }

  /// <summary>
  /// Allocates 904 bytes, which covers the int at 900, and passes them to sxr. The constructed flag
  /// is set only after sxr returns, so if sxr throws, the finally block hands the block and lmf to
  /// ___CxxCallUnwindDelDtor. A null allocation returns null without calling sxr.
  /// </summary>
  internal static unsafe CObject* SayTimeDlg_CreateObject()
    {
    CSayTimeDlg* dialog = (CSayTimeDlg*)@new(904u);
    bool constructed = false;
    try
      {
      if (dialog != null)
        {
        CSayTimeDlg* created = sxr(dialog);
        constructed = true;
        return (CObject*)created;
        }
      CObject* result = null;
      constructed = true;
      return result;
      }
    finally
      {
      if (!constructed)
        ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&lmf), (void*)dialog);
      }
    }

  /// <summary>
  /// Returns vvi() with no class-specific argument, as every GetRuntimeClass method in this file
  /// does.
  /// </summary>
  internal static unsafe CRuntimeClass* SayTimeDlg_GetRuntimeClass()
    {
    return vvi();
    }

  /// <summary>
  /// DDV_MaxChars must directly follow the DDX_Text it checks, here limiting the string at 884 to
  /// 200 characters. Control 1209 is bound both as a wrapper at 768 and as the check value at 896.
  /// </summary>
  internal static unsafe void SayTimeDlg_DoDataExchange(CSayTimeDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1168, (CWnd*)((nint)dialog + 176));
    DDX_Control(pDX, 1349, (CWnd*)((nint)dialog + 292));
    DDX_Control(pDX, 1171, (CWnd*)((nint)dialog + 472));
    DDX_Control(pDX, 1216, (CWnd*)((nint)dialog + 588));
    DDX_Control(pDX, 1209, (CWnd*)((nint)dialog + 768));
    CSayTimeDlg* timeText = (CSayTimeDlg*)((nint)dialog + 884);
    DDX_Text(pDX, 1245, (ATL.dh*)timeText);
    DDV_MaxChars(pDX, (ATL.dh*)timeText, 200);
    DDX_Check(pDX, 1246, (int*)((nint)dialog + 888));
    DDX_Check(pDX, 1318, (int*)((nint)dialog + 892));
    DDX_Check(pDX, 1209, (int*)((nint)dialog + 896));
    }

  internal static unsafe AFX_MSGMAP* SayTimeDlg_GetMessageMap(CSayTimeDlg* dialog)
    {
    return Module1.sxw();
    }

  /// <summary>
  /// Inner level of the say-time cascade: the flag at 896 (check 1209) decides whether 472, 588 and
  /// IDs 1210 and 1211 get 1 or 0.
  /// </summary>
  internal static unsafe void SayTimeDlg_UpdateFormatControls(CSayTimeDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    if (*(int*)((nint)dialog + 896) != 0)
      {
      veo((CWnd*)((nint)dialog + 472), 1);
      veo((CWnd*)((nint)dialog + 588), 1);
      veo(vic((CWnd*)dialog, 1210), 1);
      veo(vic((CWnd*)dialog, 1211), 1);
      }
    else
      {
      veo((CWnd*)((nint)dialog + 472), 0);
      veo((CWnd*)((nint)dialog + 588), 0);
      veo(vic((CWnd*)dialog, 1210), 0);
      veo(vic((CWnd*)dialog, 1211), 0);
      }
    }

  internal static unsafe void SayTimeDlg_SetBlockId(CSayTimeDlg* dialog, int iBlockId)
    {
    *(int*)((nint)dialog + 900) = iBlockId;
    }

  /// <summary>
  /// Outer level: the flag at 892 (check 1318) goes to 176 and 768. When it is set, the format
  /// controls follow their own flag; when it is clear, they are forced to 0 even if 896 is set.
  /// </summary>
  internal static unsafe void SayTimeDlg_UpdateSayControls(CSayTimeDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    if (*(int*)((nint)dialog + 892) != 0)
      {
      veo((CWnd*)((nint)dialog + 176), 1);
      veo((CWnd*)((nint)dialog + 768), 1);
      Module1.SayTimeDlg_UpdateFormatControls(dialog);
      return;
      }
    veo((CWnd*)((nint)dialog + 176), 0);
    veo((CWnd*)((nint)dialog + 768), 0);
    veo((CWnd*)((nint)dialog + 472), 0);
    veo((CWnd*)((nint)dialog + 588), 0);
    veo(vic((CWnd*)dialog, 1210), 0);
    veo(vic((CWnd*)dialog, 1211), 0);
    }

  /// <summary>
  /// Combo 1171 is bound both as a wrapper at 152 and as its string at 684. Combos 1473 and 1474
  /// store their selected indexes at 712 and 716.
  /// </summary>
  internal static unsafe void ScriptParamAddDlg_DoDataExchange(CSciptParamAddDlg* dialog, CDataExchange* pDX)
    {
    DDX_Text(pDX, 1130, (ATL.dh*)((nint)dialog + 500));
    DDX_Control(pDX, 1171, (CWnd*)((nint)dialog + 152));
    DDX_Control(pDX, 1349, (CWnd*)((nint)dialog + 504));
    DDX_CBString(pDX, 1171, (ATL.dh*)((nint)dialog + 684));
    DDX_Text(pDX, 1334, (ATL.dh*)((nint)dialog + 688));
    DDX_Text(pDX, 1199, (ATL.dh*)((nint)dialog + 692));
    DDX_Control(pDX, 1473, (CWnd*)((nint)dialog + 268));
    DDX_CBIndex(pDX, 1473, (int*)((nint)dialog + 712));
    DDX_Control(pDX, 1474, (CWnd*)((nint)dialog + 384));
    DDX_CBIndex(pDX, 1474, (int*)((nint)dialog + 716));
    }

  internal static unsafe AFX_MSGMAP* ScriptParamAddDlg_GetMessageMap(CSciptParamAddDlg* dialog)
    {
    return Module1.syq();
    }

  /// <summary>
  /// After vvj(dialog, 1), sends CB_GETITEMDATA to combo 1473 (handle at 300) for the index at 712,
  /// which DDX_CBIndex fills. The result goes to oix as a parameter type for the control at 504.
  /// With no selection, the index is -1, CB_GETITEMDATA returns CB_ERR, and oix receives -1.
  /// </summary>
  internal static unsafe void ScriptParamAddDlg_OnTypeSelChange(CSciptParamAddDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    IpPbx.Script.Model.Components.Parameters.EParamType eParamType = (IpPbx.Script.Model.Components.Parameters.EParamType)SendMessageW(*(HWND__**)((nint)dialog + 300), 336, (uint)*(int*)((nint)dialog + 712), 0);
    oix((CVarButton*)((nint)dialog + 504), (int)eParamType, true, true);
    }

  /// <summary>
  /// Uses the same allocate-then-construct pattern as SayTimeDlg_CreateObject, with 504 bytes and
  /// szh as the constructor.
  /// </summary>
  internal static unsafe CObject* ScriptCommentDlg_CreateObject()
    {
    CScriptCommentDlg* dialog = (CScriptCommentDlg*)@new(504u);
    bool constructed = false;
    try
      {
      if (dialog != null)
        {
        CScriptCommentDlg* created = szh(dialog);
        constructed = true;
        return (CObject*)created;
        }
      CObject* result = null;
      constructed = true;
      return result;
      }
    finally
      {
      if (!constructed)
        ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&lmf), (void*)dialog);
      }
    }

  internal static unsafe CRuntimeClass* ScriptCommentDlg_GetRuntimeClass()
    {
    return vvi();
    }

  /// <summary>
  /// Edit 1265 is bound both as a wrapper at 376 and as text at 492; ClearSelection uses that
  /// wrapper's handle.
  /// </summary>
  internal static unsafe void ScriptCommentDlg_DoDataExchange(CScriptCommentDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1349, (CWnd*)((nint)dialog + 196));
    DDX_Control(pDX, 1265, (CWnd*)((nint)dialog + 376));
    DDX_Text(pDX, 1265, (ATL.dh*)((nint)dialog + 492));
    }

  internal static unsafe AFX_MSGMAP* ScriptCommentDlg_GetMessageMap(CScriptCommentDlg* dialog)
    {
    return Module1.szm();
    }

  /// <summary>
  /// EM_SETSEL with a start of -1 (uint.MaxValue) removes the selection, then EM_SCROLLCARET brings
  /// the caret into view, both on the edit control bound at 376.
  /// </summary>
  internal static unsafe void ScriptCommentDlg_ClearSelection(CScriptCommentDlg* dialog)
    {
    SendMessageW(*(HWND__**)((nint)dialog + 376 + 32), 177, uint.MaxValue, 0);
    SendMessageW(*(HWND__**)((nint)dialog + 376 + 32), 183, 0, 0);
    }

  /// <summary>
  /// Sends WM_GETFONT to the window handle and passes the returned font handle to vdc.
  /// </summary>
  internal static unsafe CFont* Wnd_GetFont(CWnd* window)
    {
    return (CFont*)vdc(SendMessageW(*(HWND__**)((nint)window + 32), 49, 0, 0));
    }

  internal static unsafe void ScriptDialog_DoDataExchange(CScriptDialog* dialog, CDataExchange* pDX)
    {
    DDX_Text(pDX, 1003, (ATL.dh*)((nint)dialog + 152));
    }

  internal static unsafe AFX_MSGMAP* ScriptDialog_GetMessageMap(CScriptDialog* dialog)
    {
    return Module1.szz();
    }

  /// <summary>
  /// Allocates 320 bytes, which covers the string array at 300; tan is the constructor.
  /// </summary>
  internal static unsafe CObject* SeekMailDlg_CreateObject()
    {
    CSeekMailDlg* dialog = (CSeekMailDlg*)@new(320u);
    bool constructed = false;
    try
      {
      if (dialog != null)
        {
        CSeekMailDlg* created = tan(dialog);
        constructed = true;
        return (CObject*)created;
        }
      CObject* result = null;
      constructed = true;
      return result;
      }
    finally
      {
      if (!constructed)
        ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&lmf), (void*)dialog);
      }
    }

  internal static unsafe CRuntimeClass* SeekMailDlg_GetRuntimeClass()
    {
    return vvi();
    }

  internal static unsafe void SeekMailDlg_DoDataExchange(CSeekMailDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1248, (CWnd*)((nint)dialog + 172));
    DDX_CBIndex(pDX, 1254, (int*)((nint)dialog + 288));
    }

  internal static unsafe AFX_MSGMAP* SeekMailDlg_GetMessageMap(CSeekMailDlg* dialog)
    {
    return Module1.tas();
    }

  /// <summary>
  /// Runs CB_GETCURSEL on the combo bound at 172 (handle at 204). With no selection (-1), it calls
  /// vmb on the sheet that udk gives for the parent window, passing this page. It then calls vds on
  /// that combo and returns 0 instead of the vve result. Any real selection returns vve's result.
  /// </summary>
  internal static unsafe int SeekMailDlg_OnKillActive(CSeekMailDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    if (SendMessageW(*(HWND__**)((nint)dialog + 204), 327, 0, 0) == -1)
      {
      CWnd* focusControl = (CWnd*)((nint)dialog + 172);
      vmb((CPropertySheet*)udk(GetParent(*(HWND__**)((nint)dialog + 32))), (CPropertyPage*)dialog);
      if (focusControl != null)
        vds(focusControl);
      return 0;
      }
    return vve((CPropertyPage*)dialog);
    }

  /// <summary>
  /// Stores the book pointer as a 32-bit int at 292, then builds a 12-byte sequence with vtv and
  /// keeps it at 296. It fills the sequence from pAction with vvl and copies the variable names
  /// last. If vtv throws, the finally block deletes the raw memory before the exception continues.
  /// </summary>
  internal static unsafe void SeekMailDlg_Init(CSeekMailDlg* dialog, CBook* pBook, CSequence* pAction, CStringArray* aszVars)
    {
    *(int*)((nint)dialog + 292) = (int)pBook;
    CSequence* memory = (CSequence*)@new(12u);
    bool constructed = false;
    CSequence* sequence;
    try
      {
      if (memory != null)
        sequence = vtv(memory);
      else
        sequence = null;
      constructed = true;
      }
    finally
      {
      if (!constructed)
        delete((void*)memory);
      }
    *(int*)((nint)dialog + 296) = (int)sequence;
    vvl(sequence, pAction);
    // Walks aszVars using its size at offset 8 and its element pointer at offset 4, with 4-byte
    // slots. Each call gives vje the target array at 300, that array's size read fresh at 308, and
    // the address of the source element. An empty source adds nothing.
    for (int index = 0; index < *(int*)((nint)aszVars + 8); ++index)
      vje((CStringArray*)((nint)dialog + 300), *(int*)((nint)dialog + 300 + 8), index * 4 + *(int*)((nint)aszVars + 4));
    }

  /// <summary>
  /// The CResizableDialog pointer sits 152 bytes into its CWnd, so subtracting 152 recovers the
  /// window pointer.
  /// </summary>
  internal static unsafe CWnd* ResizableDialog_GetWnd(CResizableDialog* dialog)
    {
    return (CWnd*)((nint)dialog - 152);
    }

  /// <summary>
  /// Copies r into target through viw on their CMObject base and returns target for chaining; the
  /// collection assignment below works the same way.
  /// </summary>
  internal static unsafe SConfigStore.SPhoneClient.CMNarrowUserListEntry* NarrowUserListEntry_Assign(SConfigStore.SPhoneClient.CMNarrowUserListEntry* target, SConfigStore.SPhoneClient.CMNarrowUserListEntry* r)
    {
    viw((CMObject*)target, (CMObject*)r);
    return (SConfigStore.SPhoneClient.CMNarrowUserListEntry*)target;
    }

  internal static unsafe SConfigStore.SPhoneClient.CMNarrowUserListPrimaryCollection* NarrowUserListPrimaryCollection_Assign(SConfigStore.SPhoneClient.CMNarrowUserListPrimaryCollection* target, SConfigStore.SPhoneClient.CMNarrowUserListPrimaryCollection* r)
    {
    viw((CMObject*)target, (CMObject*)r);
    return (SConfigStore.SPhoneClient.CMNarrowUserListPrimaryCollection*)target;
    }

  internal static unsafe void SelectUser_DoDataExchange(CSelectUser* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1390, (CWnd*)((nint)dialog + 508));
    DDX_Control(pDX, 1388, (CWnd*)((nint)dialog + 392));
    }

  internal static unsafe AFX_MSGMAP* SelectUser_GetMessageMap(CSelectUser* dialog)
    {
    return Module1.tbi();
    }

  /// <summary>
  /// Reads the notification as NMLISTVIEW: iItem at offset 12 and uNewState at offset 20, and
  /// returns at once on a null header. Only a real item whose new state is exactly 3 (LVIS_SELECTED
  /// | LVIS_FOCUSED) gives control 1390 at 508 a 1 and makes it the default through DM_SETDEFID.
  /// Every other change, including selected without focus, passes 0 and sets the default to 2
  /// (IDCANCEL).
  /// </summary>
  internal static unsafe void SelectUser_OnItemChanged(CSelectUser* dialog, tagNMHDR* pNMHDR, int* pResult)
    {
    if (pNMHDR == null)
      return;
    if (*(int*)((nint)pNMHDR + 12) < 0 || *(int*)((nint)pNMHDR + 20) != 3)
      {
      veo((CWnd*)((nint)dialog + 508), 0);
      SendMessageW(*(HWND__**)((nint)dialog + 32), 1025, 2, 0);
      }
    else
      {
      veo((CWnd*)((nint)dialog + 508), 1);
      SendMessageW(*(HWND__**)((nint)dialog + 32), 1025, 1390, 0);
      }
    }

  /// <summary>
  /// Sends LVM_GETSELECTIONMARK, which yields -1 when no mark is set.
  /// </summary>
  internal static unsafe int ListCtrl_GetSelectionMark(CListCtrl* list)
    {
    return SendMessageW(*(HWND__**)((nint)list + 32), 4162, 0, 0);
    }

  internal static unsafe int ListCtrl_Update(CListCtrl* list, int nItem)
    {
    return SendMessageW(*(HWND__**)((nint)list + 32), 4138, (uint)nItem, 0);
    }

  /// <summary>
  /// Takes the image list handle from offset 4 of the wrapper, or null when no wrapper is given.
  /// The previous handle that LVM_SETIMAGELIST returns for list type nImageList goes to vhi.
  /// </summary>
  internal static unsafe CImageList* ListCtrl_SetImageList(CListCtrl* list, CImageList* pImageList, int nImageList)
    {
    _IMAGELIST* imageListHandle;
    if (pImageList == null)
      imageListHandle = null;
    else
      imageListHandle = *(_IMAGELIST**)((nint)pImageList + 4);
    return vhi(SendMessageW(*(HWND__**)((nint)list + 32), 4099, (uint)nImageList, imageListHandle));
    }

  /// <summary>
  /// Returns the int at 504, the field OnItemDoubleClick tests before calling tde.
  /// </summary>
  internal static unsafe int SelectVarDlg_GetResult(CSelectVarDlg* dialog)
    {
    return *(int*)((nint)dialog + 504);
    }

  internal static unsafe void EditVarDlg_SetCan(CEditVarDlg* dialog, int bCan)
    {
    *(int*)((nint)dialog + 304) = bCan;
    }

  internal static unsafe void EditVarDlg_SetCanChange(CEditVarDlg* dialog, int bCanChange)
    {
    *(int*)((nint)dialog + 300) = bCanChange;
    }

  /// <summary>
  /// Besides the type at 280, sets the int at 308 to 1, marking that a type was given. SetCan and
  /// SetCanChange touch only their own fields at 304 and 300.
  /// </summary>
  internal static unsafe void EditVarDlg_SetParamType(CEditVarDlg* dialog, IpPbx.Script.Model.Components.Parameters.EParamType eParamType)
    {
    *(int*)((nint)dialog + 280) = (int)eParamType;
    *(int*)((nint)dialog + 308) = 1;
    }

  internal static unsafe void SelectVarDlg_DoDataExchange(CSelectVarDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1191, (CWnd*)((nint)dialog + 156));
    }

  internal static unsafe AFX_MSGMAP* SelectVarDlg_GetMessageMap(CSelectVarDlg* dialog)
    {
    return Module1.tcs();
    }

  /// <summary>
  /// Sets the result to 0 first, so every exit reports 0. It returns when iItem at offset 12 is -1
  /// (no item hit) or when 504 holds 0; only otherwise does tde run.
  /// </summary>
  internal static unsafe void SelectVarDlg_OnItemDoubleClick(CSelectVarDlg* dialog, tagNMHDR* pNMHDR, int* pResult)
    {
    *pResult = 0;
    if (*(int*)((nint)pNMHDR + 12) == -1)
      return;
    if (*(int*)((nint)dialog + 504) == 0)
      return;
    Module1.tde(dialog);
    }

  internal static unsafe void SelectVarDlg_Close(CSelectVarDlg* dialog)
    {
    vvr((CDialog*)dialog);
    }

  /// <summary>
  /// Ignores both message arguments, calls ofa with the dialog's handle and 867, and reports 0.
  /// </summary>
  internal static unsafe int SelectVarDlg_OnHelpMessage(CSelectVarDlg* dialog, uint wParam, int lParam)
    {
    ofa(*(HWND__**)((nint)dialog + 32), 867, 0, 0, null, 0);
    return 0;
    }

  /// <summary>
  /// Copies the name into the string at 512 through ucs. The U1 marshalling keeps each bool one
  /// byte wide to fit the slots at 520 and 521.
  /// </summary>
  internal static unsafe void SelectVarDlg_SetContext(CSelectVarDlg* dialog, int iBlockId, ATL.dh* szParameterName, int eParamType, [MarshalAs(UnmanagedType.U1)] bool bVaraibles, [MarshalAs(UnmanagedType.U1)] bool bFunctions)
    {
    *(int*)((nint)dialog + 508) = iBlockId;
    ucs((ATL.dh*)((nint)dialog + 512), szParameterName);
    *(int*)((nint)dialog + 516) = eParamType;
    *(bool*)((nint)dialog + 520) = bVaraibles;
    *(bool*)((nint)dialog + 521) = bFunctions;
    }

  /// <summary>
  /// Gives each item its own index as data, using the same vvp call that ListCtrl_SetItemData makes
  /// with mask 4 (LVIF_PARAM), so items 0, 1 and 2 get 0, 1 and 2. The count comes from
  /// LVM_GETITEMCOUNT on the list at 156 (handle at 188). It is checked before the first pass, so
  /// an empty list returns at once, and read again after each item.
  /// </summary>
  internal static unsafe void SelectVarDlg_NumberItems(CSelectVarDlg* dialog)
    {
    int index = 0;
    if (0 >= SendMessageW(*(HWND__**)((nint)dialog + 188), 4100, 0, 0))
      return;
    CSelectVarDlg* list = (CSelectVarDlg*)((nint)dialog + 156);
    do
      {
      Module1.vvp((CListCtrl*)list, index, 0, 4u, null, 0, 0U, 0U, index);
      ++index;
      }
    while (index < SendMessageW(*(HWND__**)((nint)dialog + 188), 4100, 0, 0));
    }

  internal static unsafe int ListCtrl_SetItemData(CListCtrl* list, int nItem, uint dwData)
    {
    return vvp(list, nItem, 0, 4u, (ushort*)null, 0, 0U, 0U, (int)dwData);
    }

  internal static unsafe void SerialsDlg_DoDataExchange(CSerialsDlg* dialog, CDataExchange* pDX)
    {
    DDX_Text(pDX, 1336, (ATL.dh*)((nint)dialog + 152));
    }

  internal static unsafe AFX_MSGMAP* SerialsDlg_GetMessageMap(CSerialsDlg* dialog)
    {
    return Module1.tdn();
    }

  /// <summary>
  /// Allocates 440 bytes, which covers the array at 420; teb is the constructor.
  /// </summary>
  internal static unsafe CObject* SetMailAttribDlg_CreateObject()
    {
    CSetMailAtribDlg* dialog = (CSetMailAtribDlg*)@new(440u);
    bool constructed = false;
    try
      {
      if (dialog != null)
        {
        CSetMailAtribDlg* created = Module1.teb(dialog);
        constructed = true;
        return (CObject*)created;
        }
      CObject* result = null;
      constructed = true;
      return result;
      }
    finally
      {
      if (!constructed)
        ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&lmf), (void*)dialog);
      }
    }

  internal static unsafe CRuntimeClass* SetMailAttribDlg_GetRuntimeClass()
    {
    return vvi();
    }

  internal static unsafe void SetMailAttribDlg_DoDataExchange(CSetMailAtribDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1262, (CWnd*)((nint)dialog + 172));
    DDX_Control(pDX, 1248, (CWnd*)((nint)dialog + 288));
    DDX_Check(pDX, 1261, (int*)((nint)dialog + 404));
    }

  internal static unsafe AFX_MSGMAP* SetMailAttribDlg_GetMessageMap(CSetMailAtribDlg* dialog)
    {
    return Module1.teg();
    }

  /// <summary>
  /// Follows the same build-and-copy steps as SeekMailDlg_Init, with variables at 416, book at 412,
  /// sequence at 408, and the name array at 420 with its size at 428.
  /// </summary>
  internal static unsafe void SetMailAttribDlg_Init(CSetMailAtribDlg* dialog, CBook* pBook, CSequence* pAction, CVariables* pVariables, CStringArray* aszVars)
    {
    *(int*)((nint)dialog + 416) = (int)pVariables;
    *(int*)((nint)dialog + 412) = (int)pBook;
    CSequence* memory = (CSequence*)@new(12u);
    bool constructed = false;
    CSequence* sequence;
    try
      {
      if (memory != null)
        sequence = vtv(memory);
      else
        sequence = null;
      constructed = true;
      }
    finally
      {
      if (!constructed)
        delete((void*)memory);
      }
    *(int*)((nint)dialog + 408) = (int)sequence;
    vvl(sequence, pAction);
    for (int index = 0; index < *(int*)((nint)aszVars + 8); ++index)
      vje((CStringArray*)((nint)dialog + 420), *(int*)((nint)dialog + 420 + 8), index * 4 + *(int*)((nint)aszVars + 4));
    }

  /// <summary>
  /// After vvj(dialog, 1), runs CB_GETCURSEL on the combo at 288 (handle 320), with three outcomes.
  /// No selection makes that combo the vds target. A selection with the check at 404 clear makes
  /// control 1261, the checkbox itself, the target. A selection with the check set returns vve. The
  /// first two outcomes call vmb on the parent sheet and return 0.
  /// </summary>
  internal static unsafe int SetMailAttribDlg_OnKillActive(CSetMailAtribDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    CWnd* focusControl;
    if (SendMessageW(*(HWND__**)((nint)dialog + 320), 327, 0, 0) != -1)
      {
      if (*(int*)((nint)dialog + 404) != 0)
        return vve((CPropertyPage*)dialog);
      focusControl = vic((CWnd*)dialog, 1261);
      }
    else
      focusControl = (CWnd*)((nint)dialog + 288);
    vmb((CPropertySheet*)udk(GetParent(*(HWND__**)((nint)dialog + 32))), (CPropertyPage*)dialog);
    if (focusControl != null)
      vds(focusControl);
    return 0;
    }

  /// <summary>
  /// Passes the check value at 404, read after vvj(dialog, 1), straight to veo for control 1262 at
  /// 172.
  /// </summary>
  internal static unsafe void SetMailAttribDlg_OnCheckClicked(CSetMailAtribDlg* dialog)
    {
    vvj((CWnd*)dialog, 1);
    veo((CWnd*)((nint)dialog + 172), *(int*)((nint)dialog + 404));
    }

  internal static unsafe void SetParamValueDlg_DoDataExchange(CSetParamValueDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 1349, (CWnd*)((nint)dialog + 152));
    DDX_Text(pDX, 1199, (ATL.dh*)((nint)dialog + 340));
    DDX_Text(pDX, 1334, (ATL.dh*)((nint)dialog + 344));
    }

  internal static unsafe AFX_MSGMAP* SetParamValueDlg_GetMessageMap(CSetParamValueDlg* dialog)
    {
    return Module1.tfa();
    }

  /// <summary>
  /// Copies the string at 348 over the one bound to edit 1334 at 344, then calls vvj with 0, the
  /// opposite argument to the calls that come before flag reads in this file.
  /// </summary>
  internal static unsafe void SetParamValueDlg_RestoreValue(CSetParamValueDlg* dialog)
    {
    ucs((ATL.dh*)((nint)dialog + 344), (ATL.dh*)((nint)dialog + 348));
    vvj((CWnd*)dialog, 0);
    }

  internal static unsafe CObject* QueueDlg_CreateObject()
    {
    CQueueDlg* dialog = (CQueueDlg*)@new(4868u);
    bool constructed = false;
    try
      {
      if (dialog != null)
        {
        CQueueDlg* created = Module1.tfq(dialog);
        constructed = true;
        return (CObject*)created;
        }
      CObject* result = null;
      constructed = true;
      return result;
      }
    finally
      {
      if (!constructed)
        ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&lmf), (void*)dialog);
      }
    }

  internal static unsafe CRuntimeClass* QueueDlg_GetRuntimeClass()
    {
    return vvi();
    }

  /// <summary>
  /// Lays out three sound rows the same way: combos 1395, 1396 and 1397 sit at 1868, 2868 and 3868,
  /// 1000 bytes apart. Each row's play button (1419–1421) is 472 bytes past its combo, and its
  /// delete button (1437–1439) is 588 bytes past it. The sound handlers hard-code these offsets.
  /// </summary>
  internal static unsafe void QueueDlg_DoDataExchange(CQueueDlg* dialog, CDataExchange* pDX)
    {
    DDX_Control(pDX, 2039, (CWnd*)((nint)dialog + 240));
    DDX_Text(pDX, 2039, (ATL.dh*)((nint)dialog + 356));
    DDX_Control(pDX, 1392, (CWnd*)((nint)dialog + 540));
    DDX_Text(pDX, 1392, (ATL.dh*)((nint)dialog + 780));
    DDX_Control(pDX, 1403, (CWnd*)((nint)dialog + 784));
    DDX_Control(pDX, 1410, (CWnd*)((nint)dialog + 360));
    DDX_Control(pDX, 1393, (CWnd*)((nint)dialog + 964));
    DDX_Text(pDX, 1393, (ATL.dh*)((nint)dialog + 1080));
    DDX_Control(pDX, 1404, (CWnd*)((nint)dialog + 1084));
    DDX_Control(pDX, 1394, (CWnd*)((nint)dialog + 1264));
    DDX_Text(pDX, 1394, (ATL.dh*)((nint)dialog + 1380));
    DDX_Control(pDX, 1443, (CWnd*)((nint)dialog + 1384));
    DDX_Control(pDX, 1401, (CWnd*)((nint)dialog + 1564));
    DDX_Text(pDX, 1401, (ATL.dh*)((nint)dialog + 1680));
    DDX_Control(pDX, 1411, (CWnd*)((nint)dialog + 1684));
    DDX_Control(pDX, 1395, (CWnd*)((nint)dialog + 1868));
    DDX_Control(pDX, 1405, (CWnd*)((nint)dialog + 2688));
    DDX_Control(pDX, 1413, (CWnd*)((nint)dialog + 2572));
    DDX_Control(pDX, 1419, (CWnd*)((nint)dialog + 2340));
    DDX_Control(pDX, 1425, (CWnd*)((nint)dialog + 2108));
    DDX_Control(pDX, 1431, (CWnd*)((nint)dialog + 2224));
    DDX_Control(pDX, 1437, (CWnd*)((nint)dialog + 2456));
    DDX_Control(pDX, 1396, (CWnd*)((nint)dialog + 2868));
    DDX_Control(pDX, 1406, (CWnd*)((nint)dialog + 3688));
    DDX_Control(pDX, 1414, (CWnd*)((nint)dialog + 3572));
    DDX_Control(pDX, 1420, (CWnd*)((nint)dialog + 3340));
    DDX_Control(pDX, 1426, (CWnd*)((nint)dialog + 3108));
    DDX_Control(pDX, 1432, (CWnd*)((nint)dialog + 3224));
    DDX_Control(pDX, 1438, (CWnd*)((nint)dialog + 3456));
    DDX_Control(pDX, 1397, (CWnd*)((nint)dialog + 3868));
    DDX_Control(pDX, 1407, (CWnd*)((nint)dialog + 4688));
    DDX_Control(pDX, 1415, (CWnd*)((nint)dialog + 4572));
    DDX_Control(pDX, 1421, (CWnd*)((nint)dialog + 4340));
    DDX_Control(pDX, 1427, (CWnd*)((nint)dialog + 4108));
    DDX_Control(pDX, 1433, (CWnd*)((nint)dialog + 4224));
    DDX_Control(pDX, 1439, (CWnd*)((nint)dialog + 4456));
    DDX_Check(pDX, 1475, (int*)((nint)dialog + 1864));
    }

  internal static unsafe AFX_MSGMAP* QueueDlg_GetMessageMap(CQueueDlg* dialog)
    {
    return Module1.tfv();
    }

  internal static unsafe void QueueDlg_SetBlockId(CQueueDlg* dialog, int iBlockId)
    {
    *(int*)((nint)dialog + 236) = iBlockId;
    }

  /// <summary>
  /// Blinks only while the state at 224 is 2. Each tick flips the byte at 228 and sets an icon on
  /// the button whose ID is at 232 with BM_SETIMAGE and IMAGE_ICON. Starting from 0, one tick
  /// stores 1 and shows g_hRecordIcon, and the next stores 0 and shows g_hRecordActiveIcon.
  /// nIDEvent is not examined, and udm runs on every call.
  /// </summary>
  internal static unsafe void QueueDlg_OnTimer(CQueueDlg* dialog, uint nIDEvent)
    {
    if (*(int*)((nint)dialog + 224) == 2)
      {
      int buttonId = *(int*)((nint)dialog + 232);
      byte blinkState = (byte)(*(byte*)((nint)dialog + 228) == 0 ? 1 : 0);
      *(byte*)((nint)dialog + 228) = blinkState;
      if (buttonId != 0)
        {
        CWnd* button = vic((CWnd*)dialog, buttonId);
        HICON__* icon;
        if (blinkState == 0)
          icon = g_hRecordActiveIcon;
        else
          icon = g_hRecordIcon;
        SendMessageW(*(HWND__**)((nint)button + 32), 247, 1, icon);
        }
      }
    udm((CWnd*)dialog);
    }

  internal static unsafe void QueueDlg_OnStopCommand(CQueueDlg* dialog, uint nID)
    {
    Module1.QueueDlg_StopPlayback(dialog, nID);
    }

  /// <summary>
  /// Finds the edit block for the ID at 236 and returns with nothing reset if there is none. IDs
  /// 1425–1427 choose one of three parameters, and any other ID, such as the combo IDs the change
  /// handlers pass, leaves the type at 0. It then kills the timer so OnTimer stops repainting,
  /// restores g_hRecordIcon only on a live button window, and clears the button ID and state.
  /// </summary>
  internal static unsafe void QueueDlg_StopPlayback(CQueueDlg* dialog, uint nID)
    {
    int blockByHandle = *(int*)((nint)dialog + 236);
    IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(blockByHandle);
    if ((object)editBlock == null)
      return;
    IpPbx.Script.Model.Components.Parameters.EParamType eParamType = 0;
    IpPbx.Script.Model.Components.Parameters.Param param = null;
    switch (nID)
      {
      case 1425:
        param = editBlock.Params.FindParam("szWaitMusic");
        break;
      case 1426:
        param = editBlock.Params.FindParam("szSayPositionPre");
        break;
      case 1427:
        param = editBlock.Params.FindParam("szSayPositionPost");
        break;
      }
    if ((object)param != null)
      eParamType = param.Type;
    // The state at 224 is passed here before it is zeroed below, so the callee receives the value
    // that was current.
    OnStopPlayRecordSoundButtonClick(*(int*)((nint)dialog + 224), eParamType);
    uint nIDEvent = (uint)*(int*)((nint)dialog + 220);
    if (nIDEvent != 0)
      {
      KillTimer(*(HWND__**)((nint)dialog + 32), nIDEvent);
      *(int*)((nint)dialog + 220) = 0;
      }
    int buttonId = *(int*)((nint)dialog + 232);
    if (buttonId != 0)
      {
      CImageButtonWithStyle* button = (CImageButtonWithStyle*)vic((CWnd*)dialog, buttonId);
      if (button != null && IsWindow(*(HWND__**)((nint)button + 32)) != 0)
        SendMessageW(*(HWND__**)((nint)button + 32), 247, 1, g_hRecordIcon);
      *(int*)((nint)dialog + 232) = 0;
      }
    *(int*)((nint)dialog + 224) = 0;
    }

  /// <summary>
  /// Stops playback first, then rechecks only the edited row's play and delete buttons with 1 for
  /// the after-edit flag. An nID outside 1395–1397 only stops playback.
  /// </summary>
  internal static unsafe void QueueDlg_OnSoundEditChange(CQueueDlg* dialog, uint nID)
    {
    Module1.QueueDlg_StopPlayback(dialog, nID);
    switch (nID)
      {
      case 1395:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 1868), (CImageButtonWithStyle*)((nint)dialog + 2340), 1);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 1868), (CImageButtonWithStyle*)((nint)dialog + 2456), 1);
        break;
      case 1396:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 2868), (CImageButtonWithStyle*)((nint)dialog + 3340), 1);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 2868), (CImageButtonWithStyle*)((nint)dialog + 3456), 1);
        break;
      case 1397:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 3868), (CImageButtonWithStyle*)((nint)dialog + 4340), 1);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 3868), (CImageButtonWithStyle*)((nint)dialog + 4456), 1);
        break;
      }
    }

  /// <summary>
  /// Works like the edit handler but passes 0 for the after-edit flag.
  /// </summary>
  internal static unsafe void QueueDlg_OnSoundSelChange(CQueueDlg* dialog, uint nID)
    {
    Module1.QueueDlg_StopPlayback(dialog, nID);
    switch (nID)
      {
      case 1395:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 1868), (CImageButtonWithStyle*)((nint)dialog + 2340), 0);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 1868), (CImageButtonWithStyle*)((nint)dialog + 2456), 0);
        break;
      case 1396:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 2868), (CImageButtonWithStyle*)((nint)dialog + 3340), 0);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 2868), (CImageButtonWithStyle*)((nint)dialog + 3456), 0);
        break;
      case 1397:
        CheckPlaySoundButtonStateEx((CComboBox*)((nint)dialog + 3868), (CImageButtonWithStyle*)((nint)dialog + 4340), 0);
        CheckDeleteSoundButtonStateEx((CComboBox*)((nint)dialog + 3868), (CImageButtonWithStyle*)((nint)dialog + 4456), 0);
        break;
      }
    }

  /// <summary>
  /// Rechecks all three rows' play and delete buttons with one flag value.
  /// </summary>
  internal static unsafe void QueueDlg_UpdateSoundButtons(CQueueDlg* dialog, int bCheckAfterEdit)
    {
    CComboBox* firstCombo = (CComboBox*)((nint)dialog + 1868);
    CComboBox* secondCombo = (CComboBox*)((nint)dialog + 2868);
    CComboBox* thirdCombo = (CComboBox*)((nint)dialog + 3868);
    CheckPlaySoundButtonStateEx(firstCombo, (CImageButtonWithStyle*)((nint)dialog + 2340), bCheckAfterEdit);
    CheckPlaySoundButtonStateEx(secondCombo, (CImageButtonWithStyle*)((nint)dialog + 3340), bCheckAfterEdit);
    CheckPlaySoundButtonStateEx(thirdCombo, (CImageButtonWithStyle*)((nint)dialog + 4340), bCheckAfterEdit);
    CheckDeleteSoundButtonStateEx(firstCombo, (CImageButtonWithStyle*)((nint)dialog + 2456), bCheckAfterEdit);
    CheckDeleteSoundButtonStateEx(secondCombo, (CImageButtonWithStyle*)((nint)dialog + 3456), bCheckAfterEdit);
    CheckDeleteSoundButtonStateEx(thirdCombo, (CImageButtonWithStyle*)((nint)dialog + 4456), bCheckAfterEdit);
    }

  /// <summary>
  /// Kills a running timer and zeroes its ID before vaz, so no later timer message targets this
  /// window.
  /// </summary>
  internal static unsafe void QueueDlg_OnDestroy(CQueueDlg* dialog)
    {
    uint nIDEvent = (uint)*(int*)((nint)dialog + 220);
    if (nIDEvent != 0)
      {
      KillTimer(*(HWND__**)((nint)dialog + 32), nIDEvent);
      *(int*)((nint)dialog + 220) = 0;
      }
    vaz((CWnd*)dialog);
    }
  }
