/*
 * Holds the handlers and helpers for a six-page wizard that edits a WizardRuleDeclaration, several
 * small pick-and-confirm dialogs, and a call routing manager dialog. Each is a static function
 * that takes a native object pointer and reads or writes its fields at fixed byte offsets. Managed
 * rule and action objects are reached from native memory through GCHandles whose integer value
 * sits in a four-byte slot: a slot is filled by a ...Create function, retargeted by ...Set, read
 * by ...Get and released by ...Free. Wizard97SheetInitialize passes one rule, one global-data
 * pointer and one history list to every page's Initialize, and W97FinalApply later writes the
 * user's choice back into that rule. The wizard pages switch the sheet's Back and Next buttons by
 * posting to their parent's window, and the routing dialog moves its default button and its move
 * buttons as the rule list gains or loses focus.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;
using IpPbx.Script.Model.Components;

internal partial class Module1
{
// CListCtrlFixed member functions

internal static unsafe int ListCtrlFixedOnCreate(CListCtrlFixed* self, tagCREATESTRUCTW* cs)
{
    // Forwards creation to eot, treating the list control as a CWnd, and returns eot's result
    // unchanged.
    return eot((CWnd*)self, cs);
}

// CRichComboBox member functions

internal static unsafe AFX_MSGMAP* RichComboBoxGetMessageMap(CRichComboBox* self)
{
    return cur();
}

// CRichListBox member functions

internal static unsafe AFX_MSGMAP* RichListBoxGetMessageMap(CRichListBox* self)
{
    return cux();
}

/// <summary>
/// Clears the list box and its two associated string members, in a fixed order: the member at 152
/// first, then every item, then the member at 132.
/// </summary>
internal static unsafe void RichListBoxClearAll(CRichListBox* self)
{
    egq((ATL.ca*)((nint)self + 152));
    HWND__* listBox = (HWND__*)*(int*)((nint)self + 32);
    // The list box window handle sits at offset 32. Message 395 is LB_GETCOUNT, so with no items
    // the delete loop is skipped entirely.
    if (SendMessageW(listBox, 395u, 0u, 0) > 0)
    {
        do {
            // Message 386 is LB_DELETESTRING with index 0, so each pass removes the current first
            // item. The count is fetched again after each delete; for 3 items the loop deletes
            // three times and stops when the count reaches 0.
            SendMessageW((HWND__*)*(int*)((nint)self + 32), 386u, 0u, 0);
            listBox = (HWND__*)*(int*)((nint)self + 32);
        } while (SendMessageW(listBox, 395u, 0u, 0) > 0);
    }

    egq((ATL.ca*)((nint)self + 132));
}

// Visual styles (XP) support functions

internal static unsafe void* ThemeOpenFail(HWND__* hwnd, char* classList)
{
    // Fallback used when no theme library is loaded; a null theme handle tells callers no theme is
    // open.
    return null;
}

internal static unsafe int ThemeCloseFail(void* hTheme)
{
    // -2147467259 is the HRESULT E_FAIL (0x80004005). The theme fallbacks of this kind report
    // failure without touching any of their arguments.
    return -2147467259;
}

internal static unsafe int ThemeDrawBackgroundFail(void* hTheme, HDC__* hdc, int iPartId, int iStateId, tagRECT* pRect, tagRECT* pClipRect)
{
    return -2147467259;
}

internal static unsafe int ThemeGetContentRectFail(void* hTheme, HDC__* hdc, int iPartId, int iStateId, tagRECT* pBoundingRect, tagRECT* pContentRect)
{
    return -2147467259;
}

internal static int ThemeIsActiveFail()
{
    // Fallback that reports FALSE, so callers treat themes as inactive.
    return 0;
}

internal static int ThemeIsAppThemedFail()
{
    return 0;
}

internal static unsafe int ThemeDrawParentBackgroundFail(HWND__* hwnd, HDC__* hdc, tagRECT* prc)
{
    return -2147467259;
}

// CVisualStylesXP member functions

internal static unsafe void VisualStylesXPDestroy(CVisualStylesXP* self)
{
    // The first four bytes of the object hold the loaded module handle; zero means no library is
    // loaded.
    uint library = (uint)(*(int*)self);
    if (library != 0u)
    {
        // The library is freed only when a handle is present. Zeroing the slot afterwards makes a
        // second Destroy a no-op and makes VisualStylesXPGetProc fall back to pfnFail from then
        // on.
        FreeLibrary(library);
    }

    *(int*)self = 0;
}

/// <summary>
/// Resolves an export from the loaded theme library, or hands back the caller's fallback function
/// when no library handle is stored.
/// </summary>
internal static unsafe void* VisualStylesXPGetProc(CVisualStylesXP* self, sbyte* szProc, void* pfnFail)
{
    void* result = pfnFail;
    uint library = (uint)(*(int*)self);
    if (library != 0u)
    {
        result = (void*)GetProcAddress(library, szProc);
    }

    return result;
}

// CW97ApplyChanges member functions

internal static unsafe CRuntimeClass* W97ApplyChangesGetBaseClass()
{
    return eox();
}

// CWizard97Sheet member functions

internal static unsafe AFX_MSGMAP* Wizard97SheetGetMessageMap(CWizard97Sheet* self)
{
    return cwh();
}

/// <summary>
/// Stores the rule and context in the sheet, then passes the same three values to each page. The
/// rule slot at 240 must already hold a handle from WizardRuleRootCreate, because WizardRuleRootSet
/// converts whatever integer is there into a GCHandle.
/// </summary>
internal static unsafe void Wizard97SheetInitialize(CWizard97Sheet* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 240), wizardRuleDeclaration);
    *(int*)((nint)self + 232) = (int)pGlobalData;
    *(int*)((nint)self + 236) = (int)pHL;
    // The page object pointers are kept at offsets 208 through 228, four bytes apart. Each page
    // keeps its own handle slot for the rule, so later retargeting the sheet's slot does not
    // update the pages.
    W97SituationsInitialize((CW97Situations*)*(int*)((nint)self + 208), wizardRuleDeclaration, pGlobalData, pHL);
    W97CallsInitialize((CW97Calls*)*(int*)((nint)self + 212), wizardRuleDeclaration, pGlobalData, pHL);
    W97TimesInitialize((CW97Times*)*(int*)((nint)self + 216), wizardRuleDeclaration, pGlobalData, pHL);
    W97ExceptionsInitialize((CW97Exceptions*)*(int*)((nint)self + 220), wizardRuleDeclaration, pGlobalData, pHL);
    W97ActionsInitialize((CW97Actions*)*(int*)((nint)self + 224), wizardRuleDeclaration, pGlobalData, pHL);
    W97FinalInitialize((CW97Final*)*(int*)((nint)self + 228), wizardRuleDeclaration, pGlobalData, pHL);
}

[DebuggerStepThrough]
[SecuritySafeCritical]
internal static unsafe jg* WizardRuleRootCreate(jg* root)
{
    // GCHandle.Alloc(null) creates a normal handle with no target yet. Its integer value is
    // written into the first four bytes of root so native code can carry it; WizardRuleRootSet
    // supplies the target later.
    IntPtr handle = (IntPtr)GCHandle.Alloc(null);
    *(int*)root = (int)handle;
    return root;
}

[SecurityCritical]
[DebuggerStepThrough]
internal static unsafe void WizardRuleRootFree(jg* root)
{
    // Rebuilds the GCHandle from the stored integer, so the slot must still hold a live handle.
    // After Free the slot is set to 0, so a stale handle value is not left behind.
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    handle.Free();
    *(int*)root = 0;
}

[DebuggerStepThrough]
[SecurityCritical]
internal static unsafe jg* WizardRuleRootSet(jg* root, WizardRuleDeclaration t)
{
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    // Replaces the handle's target. The previous rule object is no longer kept alive by this slot.
    handle.Target = t;
    return root;
}

// CW97Actions member functions

internal static unsafe CObject* W97ActionsCreateObject()
{
    // Allocates an 828-byte block and constructs it in place with cwq. If the allocation yields
    // null, the result is null and no constructor runs.
    CW97Actions* memory = (CW97Actions*)@new(828u);
    bool constructed = false;
    CW97Actions* result;
    try
    {
        result = memory != null ? cwq(memory) : null;
        // The flag is set only after cwq returns. If cwq throws, the finally block releases the
        // raw block through brp and the exception still propagates.
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97ActionsGetBaseClass()
{
    return efx();
}

internal static unsafe void W97ActionsDoDataExchange(CW97Actions* self, CDataExchange* pDX)
{
    // Binds five controls (IDs 7047, 7042, 7043, 7046, 7044) to the member objects at offsets 196
    // through 660, spaced 116 bytes apart.
    DDX_Control(pDX, 7047, (CWnd*)((nint)self + 196));
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 312));
    DDX_Control(pDX, 7043, (CWnd*)((nint)self + 428));
    DDX_Control(pDX, 7046, (CWnd*)((nint)self + 544));
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 660));
}

internal static unsafe AFX_MSGMAP* W97ActionsGetMessageMap(CW97Actions* self)
{
    return cwv();
}

internal static unsafe void W97ActionsInitialize(CW97Actions* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    // The rule goes into this page's slot at 176, which must have been created beforehand. This
    // page keeps the history list at 188, where the other pages use 180.
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 188) = (int)pHL;
}

[SecuritySafeCritical]
internal static unsafe WizardRuleDeclaration WizardRuleRootGet(jg* root)
{
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    // The cast throws InvalidCastException if the target is some other type; a handle with a null
    // target returns null.
    return (WizardRuleDeclaration)handle.Target;
}

// CW97Calls member functions

internal static unsafe CObject* W97CallsCreateObject()
{
    // Same allocate-then-construct pattern as W97ActionsCreateObject: a 612-byte block constructed
    // by cxp and released by brp if construction throws.
    CW97Calls* memory = (CW97Calls*)@new(612u);
    bool constructed = false;
    CW97Calls* result;
    try
    {
        result = memory != null ? cxp(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97CallsGetBaseClass()
{
    return efx();
}

internal static unsafe void W97CallsDoDataExchange(CW97Calls* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 196));
    DDX_Control(pDX, 7043, (CWnd*)((nint)self + 312));
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 444));
}

internal static unsafe AFX_MSGMAP* W97CallsGetMessageMap(CW97Calls* self)
{
    return cxu();
}

internal static unsafe void W97CallsInitialize(CW97Calls* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 180) = (int)pHL;
}

/// <summary>
/// Enables Back and Next when at least one item in the check list is checked, and Back only
/// otherwise.
/// </summary>
internal static unsafe void W97CallsUpdateButtons(CW97Calls* self)
{
    int index = 0;
    // The check list object sits at 312, so its window handle is at 344 (312 + 32). Message 395 is
    // LB_GETCOUNT.
    HWND__* listBox = (HWND__*)*(int*)((nint)self + 344);
    if (0 < SendMessageW(listBox, 395u, 0u, 0))
    {
        CW97Calls* checkList = (CW97Calls*)((nint)self + 312);
        do
        {
            // The scan stops at the first index for which eom returns nonzero. Message 1136 is
            // PSM_SETWIZBUTTONS, and 3 combines the Back and Next flags.
            if (eom((CCheckListBox*)checkList, index) != 0)
            {
                // The target window is found by taking the parent of this page's window, passing
                // it to ens, and reading the window handle at offset 32 of the returned object.
                PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 3);
                return;
            }
            index = index + 1;
            // The item count is read again on every pass rather than cached.
            listBox = (HWND__*)*(int*)((nint)self + 344);
        } while (index < SendMessageW(listBox, 395u, 0u, 0));
    }

    // Reached when the list is empty or nothing is checked; 1 enables Back only. For example, with
    // 4 items and none checked, all four are tested and then Back alone is enabled.
    PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 1);
}

// CW97Exceptions member functions

internal static unsafe CObject* W97ExceptionsCreateObject()
{
    // Same allocation pattern, using a 612-byte block constructed by cyf.
    CW97Exceptions* memory = (CW97Exceptions*)@new(612u);
    bool constructed = false;
    CW97Exceptions* result;
    try
    {
        result = memory != null ? cyf(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97ExceptionsGetBaseClass()
{
    return efx();
}

internal static unsafe void W97ExceptionsDoDataExchange(CW97Exceptions* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 204));
    DDX_Control(pDX, 7043, (CWnd*)((nint)self + 320));
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 444));
}

internal static unsafe AFX_MSGMAP* W97ExceptionsGetMessageMap(CW97Exceptions* self)
{
    return cyk();
}

internal static unsafe void W97ExceptionsInitialize(CW97Exceptions* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 180) = (int)pHL;
}

// CW97Final member functions

internal static unsafe CObject* W97FinalCreateObject()
{
    // Same allocation pattern, using a 488-byte block constructed by cyu.
    CW97Final* memory = (CW97Final*)@new(488u);
    bool constructed = false;
    CW97Final* result;
    try
    {
        result = memory != null ? cyu(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97FinalGetBaseClass()
{
    return efx();
}

internal static unsafe void W97FinalDoDataExchange(CW97Final* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 200));
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 316));
    // DDX_Check ties checkbox 7047 to the int at 484, which W97FinalApply reads.
    DDX_Check(pDX, 7047, (int*)((nint)self + 484));
}

internal static unsafe AFX_MSGMAP* W97FinalGetMessageMap(CW97Final* self)
{
    return cyz();
}

internal static unsafe void W97FinalInitialize(CW97Final* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 188) = (int)pHL;
}

internal static unsafe void W97FinalApply(CW97Final* self)
{
    // efo is called with 1 before the flag at 484 is read.
    efo((CWnd*)self, 1);
    // Only a stored value of exactly 1 clears IsSkipNextRules. A value of 0, or any other value
    // such as 2, sets it to true. The rule reached through slot 176 must be a RuleDeclaration, or
    // the cast throws.
    if (*(int*)((nint)self + 484) == 1)
    {
        ((RuleDeclaration)WizardRuleRootGet((jg*)((nint)self + 176))).IsSkipNextRules = false;
        return;
    }

    ((RuleDeclaration)WizardRuleRootGet((jg*)((nint)self + 176))).IsSkipNextRules = true;
}

// CW97Situations member functions

internal static unsafe CObject* W97SituationsCreateObject()
{
    // Same allocation pattern, using a 604-byte block constructed by czm.
    CW97Situations* memory = (CW97Situations*)@new(604u);
    bool constructed = false;
    CW97Situations* result;
    try
    {
        result = memory != null ? czm(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97SituationsGetBaseClass()
{
    return efx();
}

internal static unsafe void W97SituationsDoDataExchange(CW97Situations* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 188));
    DDX_Control(pDX, 7043, (CWnd*)((nint)self + 356));
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 488));
}

internal static unsafe AFX_MSGMAP* W97SituationsGetMessageMap(CW97Situations* self)
{
    return czr();
}

internal static unsafe void W97SituationsInitialize(CW97Situations* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 180) = (int)pHL;
}

/// <summary>
/// Same logic as W97CallsUpdateButtons, except that the check list object is at 356 and its window
/// handle at 388.
/// </summary>
internal static unsafe void W97SituationsUpdateButtons(CW97Situations* self)
{
    int index = 0;
    HWND__* listBox = (HWND__*)*(int*)((nint)self + 388);
    if (0 < SendMessageW(listBox, 395u, 0u, 0))
    {
        CW97Situations* checkList = (CW97Situations*)((nint)self + 356);
        do
        {
            if (eom((CCheckListBox*)checkList, index) != 0)
            {
                PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 3);
                return;
            }
            index = index + 1;
            listBox = (HWND__*)*(int*)((nint)self + 388);
        } while (index < SendMessageW(listBox, 395u, 0u, 0));
    }

    PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 1);
}

/// <summary>
/// Returns 1 without using either argument.
/// </summary>
internal static unsafe int W97SituationsHandleMessage(CW97Situations* self, uint wParam, int lParam)
{
    return 1;
}

// CW97Times member functions

internal static unsafe CObject* W97TimesCreateObject()
{
    // Same allocation pattern, using a 656-byte block constructed by dac.
    CW97Times* memory = (CW97Times*)@new(656u);
    bool constructed = false;
    CW97Times* result;
    try
    {
        result = memory != null ? dac(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97TimesGetBaseClass()
{
    return efx();
}

internal static unsafe void W97TimesDoDataExchange(CW97Times* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7042, (CWnd*)((nint)self + 240));
    DDX_Control(pDX, 7043, (CWnd*)((nint)self + 356));
    DDX_Control(pDX, 7044, (CWnd*)((nint)self + 488));
}

internal static unsafe AFX_MSGMAP* W97TimesGetMessageMap(CW97Times* self)
{
    return dah();
}

internal static unsafe void W97TimesInitialize(CW97Times* self, WizardRuleDeclaration wizardRuleDeclaration, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    WizardRuleRootSet((jg*)((nint)self + 176), wizardRuleDeclaration);
    *(int*)((nint)self + 172) = (int)pGlobalData;
    *(int*)((nint)self + 180) = (int)pHL;
}

/// <summary>
/// Same Back/Next logic as the other pages, using the check list at 356 and its window handle at
/// 388.
/// </summary>
internal static unsafe void W97TimesUpdateButtons(CW97Times* self)
{
    int index = 0;
    HWND__* listBox = (HWND__*)*(int*)((nint)self + 388);
    if (0 < SendMessageW(listBox, 395u, 0u, 0))
    {
        CW97Times* checkList = (CW97Times*)((nint)self + 356);
        do
        {
            if (eom((CCheckListBox*)checkList, index) != 0)
            {
                PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 3);
                return;
            }
            index = index + 1;
            listBox = (HWND__*)*(int*)((nint)self + 388);
        } while (index < SendMessageW(listBox, 395u, 0u, 0));
    }

    PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 1);
}

// CW97Welcome member functions

internal static unsafe CObject* W97WelcomeCreateObject()
{
    // Same allocation pattern, using a 288-byte block constructed by das.
    CW97Welcome* memory = (CW97Welcome*)@new(288u);
    bool constructed = false;
    CW97Welcome* result;
    try
    {
        result = memory != null ? das(memory) : null;
        constructed = true;
    }
    finally
    {
        if (!constructed)
        {
            brp(memory);
        }
    }

    return (CObject*)result;
}

internal static unsafe CRuntimeClass* W97WelcomeGetBaseClass()
{
    return efx();
}

internal static unsafe void W97WelcomeDoDataExchange(CW97Welcome* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 7048, (CWnd*)((nint)self + 172));
}

internal static unsafe AFX_MSGMAP* W97WelcomeGetMessageMap(CW97Welcome* self)
{
    return dax();
}

internal static unsafe int W97WelcomeOnSetActive(CW97Welcome* self)
{
    // Posts PSM_SETWIZBUTTONS with 2, which enables Next only, and then returns enq's result for
    // the page.
    PostMessageW((HWND__*)*(int*)((nint)ens(GetParent((HWND__*)*(int*)((nint)self + 32))) + 32), 1136u, 0u, 2);
    return enq((CPropertyPage*)self);
}

// CRuleListCtrl member functions

internal static unsafe uint RuleListCtrlGetGestureStatus(CRuleListCtrl* self, CPoint ptTouch)
{
    // Returns 0 whatever the touch point is.
    return 0u;
}

internal static unsafe void RuleListCtrlDestroy(CRuleListCtrl* self)
{
    eos((CListCtrl*)self);
}

// CCallRoutingManagerDlg member functions

internal static unsafe void CallRoutingManagerDlgDoDataExchange(CCallRoutingManagerDlg* self, CDataExchange* pDX)
{
    // Binds thirteen controls. The rule list at 408 is followed by buttons spaced 116 bytes apart,
    // and each button's window handle, used elsewhere, sits 32 bytes past its member offset.
    DDX_Control(pDX, 7038, (CWnd*)((nint)self + 408));
    DDX_Control(pDX, 1134, (CWnd*)((nint)self + 524));
    DDX_Control(pDX, 1131, (CWnd*)((nint)self + 692));
    DDX_Control(pDX, 1133, (CWnd*)((nint)self + 808));
    DDX_Control(pDX, 1124, (CWnd*)((nint)self + 924));
    DDX_Control(pDX, 1126, (CWnd*)((nint)self + 1040));
    DDX_Control(pDX, 1121, (CWnd*)((nint)self + 1156));
    DDX_Control(pDX, 1123, (CWnd*)((nint)self + 1272));
    DDX_Control(pDX, 1127, (CWnd*)((nint)self + 1388));
    DDX_Control(pDX, 1125, (CWnd*)((nint)self + 1504));
    DDX_Control(pDX, 1122, (CWnd*)((nint)self + 1620));
    DDX_Control(pDX, 7063, (CWnd*)((nint)self + 1736));
    DDX_Control(pDX, 7062, (CWnd*)((nint)self + 1852));
}

internal static unsafe AFX_MSGMAP* CallRoutingManagerDlgGetMessageMap(CCallRoutingManagerDlg* self)
{
    return dbm();
}

internal static unsafe HICON__* CallRoutingManagerDlgGetIcon(CCallRoutingManagerDlg* self)
{
    // Returns the icon handle stored at 1968.
    return (HICON__*)*(int*)((nint)self + 1968);
}

// CNewRuleDlg member functions

internal static unsafe void NewRuleDlgDestroy(CNewRuleDlg* self)
{
    enl((CDialog*)self);
}

// CCallRoutingManagerDlg member functions

internal static unsafe void CallRoutingManagerDlgOnRuleListSetFocus(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    // Each button's style is read with GWL_STYLE (-16). The mask 65534 keeps the low 16 bits
    // without bit 0 (BS_DEFPUSHBUTTON), and message 244 (BM_SETSTYLE) applies the new style with
    // redraw on. Six buttons lose the default look here: controls 1121, 1122, 1124, 1125, 1133 and
    // 1131.
    uint style1 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 1188), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 1188), 244u, style1, 1);
    uint style2 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 1652), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 1652), 244u, style2, 1);
    uint style3 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 956), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 956), 244u, style3, 1);
    uint style4 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 1536), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 1536), 244u, style4, 1);
    uint style5 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 840), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 840), 244u, style5, 1);
    uint style6 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 724), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 724), 244u, style6, 1);
    // Control 1123 gets bit 0 set instead, so it becomes the default button while the list has
    // focus. For example, style 0x50010000 masks to 0x0000 and becomes 0x0001.
    uint style7 = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 1304), -16) & 65534 | 1);
    SendMessageW((HWND__*)*(int*)((nint)self + 1304), 244u, style7, 1);
    *pResult = 0;
}

internal static unsafe void CallRoutingManagerDlgOnRuleListKillFocus(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    // On losing focus only control 1123 has its default bit cleared; the other six are left as
    // they are.
    uint style = (uint)(GetWindowLongW((HWND__*)*(int*)((nint)self + 1304), -16) & 65534);
    SendMessageW((HWND__*)*(int*)((nint)self + 1304), 244u, style, 1);
    *pResult = 0;
}

internal static unsafe void CallRoutingManagerDlgOnRuleListKeyDown(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    int handled = 0;
    // wVKey sits at offset 12 of NMLVKEYDOWN.
    ushort key = *(ushort*)((nint)pNMHDR + 12);
    // 46 is VK_DELETE. dcd runs only when eoi returns nonzero for control 1125, but the key is
    // reported as handled in either case.
    if (key == 46)
    {
        if (eoi((CWnd*)((nint)self + 1504)) != 0)
        {
            dcd(self);
        }
        handled = 1;
    }
    else if (key == 45)
    {
        // 45 is VK_INSERT, checked against control 1121 before dbt runs.
        if (eoi((CWnd*)((nint)self + 1156)) != 0)
        {
            dbt(self);
        }
        handled = 1;
    }
    else
    {
        // VK_SPACE (32) is also reported as handled; any other key reports 0.
        handled = key == 32 ? 1 : 0;
    }

    *pResult = handled;
}

internal static unsafe int CallRoutingManagerDlgPreTranslateMessage(CCallRoutingManagerDlg* self, tagMSG* pMsg)
{
    // MSG.message is at offset 4 and wParam at offset 8. WM_KEYDOWN (256) with VK_ESCAPE (27)
    // returns 1 without calling eph, so the Escape key never reaches the dialog's default
    // processing.
    if (*(int*)((nint)pMsg + 4) == 256 && *(int*)((nint)pMsg + 8) == 27)
    {
        return 1;
    }

    return eph((CDialog*)self, pMsg);
}

internal static unsafe int CallRoutingManagerDlgOnEnableMessage(CCallRoutingManagerDlg* self, uint wParam, int lParam)
{
    // A nonzero wParam calls efp then eed(1); zero calls eed(6) before efp(0), so the two calls
    // run in opposite orders.
    if (wParam != 0)
    {
        efp((CWnd*)self, 1);
        eed((CWnd*)self, 1);
    }
    else
    {
        eed((CWnd*)self, 6);
        efp((CWnd*)self, 0);
    }
    return 0;
}

internal static unsafe int CallRoutingManagerDlgSaveRules(CCallRoutingManagerDlg* self)
{
    HWND__* window;
    // A null self gives a null window; otherwise the dialog's window handle at 32 is used. The
    // fields at 380 and 392 are passed on with the window and 0, and SaveBookToPbx's result is
    // returned.
    if (self == null)
    {
        window = null;
    }
    else
    {
        window = (HWND__*)*(int*)((nint)self + 32);
    }

    int book = *(int*)((nint)self + 392);
    return SaveBookToPbx(*(int*)((nint)self + 380), book, window, 0);
}

internal static unsafe void CallRoutingManagerDlgDeselectAllRules(CCallRoutingManagerDlg* self)
{
    int index = 0;
    HWND__* listView = (HWND__*)*(int*)((nint)self + 440);
    // 4100 is LVM_GETITEMCOUNT, sent to the rule list's window handle at 440 (list at 408). ept is
    // called for every index with 0 and 2, and the count is read again on each pass.
    if (0 < SendMessageW(listView, 4100u, 0u, 0))
    {
        CCallRoutingManagerDlg* ruleList = (CCallRoutingManagerDlg*)((nint)self + 408);
        do {
            ept((CListCtrl*)ruleList, index, 0u, 2u);
            index = index + 1;
            listView = (HWND__*)*(int*)((nint)self + 440);
        } while (index < SendMessageW(listView, 4100u, 0u, 0));
    }
}

internal static unsafe int CallRoutingManagerDlgGetSelectedRuleIndex(CCallRoutingManagerDlg* self)
{
    int result = -1;
    // 4146 is LVM_GETSELECTEDCOUNT. Only exactly one selected item produces an index; with 0 or 2
    // selected items the result stays -1.
    if (SendMessageW((HWND__*)*(int*)((nint)self + 440), 4146u, 0u, 0) == 1)
    {
        // 4108 is LVM_GETNEXTITEM, started at -1 (uint.MaxValue) with flag 2 (LVNI_SELECTED),
        // which returns the first selected index.
        result = SendMessageW((HWND__*)*(int*)((nint)self + 440), 4108u, uint.MaxValue, 2);
    }

    return result;
}

internal static unsafe void CallRoutingManagerDlgOnRuleListActivate(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    // dbs runs before dby is called with 0, and the notification result is 0.
    dbs(self);
    dby(self, 0);
    *pResult = 0;
}

/// <summary>
/// Acknowledges the notification with 0 without reading it.
/// </summary>
internal static unsafe void CallRoutingManagerDlgOnRuleListNotify(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    *pResult = 0;
}

internal static unsafe void CallRoutingManagerDlgOnRuleListCustomDraw(CCallRoutingManagerDlg* self, tagNMHDR* pNMHDR, int* pResult)
{
    // dwDrawStage is at offset 12 of the custom-draw structure.
    uint drawStage = (uint)(*(int*)((nint)pNMHDR + 12));
    // 1 is CDDS_PREPAINT. Answering 32 (CDRF_NOTIFYITEMDRAW) requests a notification for each
    // item.
    if (1u == drawStage)
    {
        *pResult = 32;
        return;
    }

    // 65537 is CDDS_ITEMPREPAINT. Any other stage returns with pResult left as the caller set it.
    if (65537u == drawStage)
    {
        // The item index is dwItemSpec at offset 36. When epi returns 3, the text is
        // COLOR_GRAYTEXT (17); otherwise it is COLOR_WINDOWTEXT (8). Both cases use COLOR_WINDOW
        // (5) as the background, written to clrText (48) and clrTextBk (52). The result 2
        // (CDRF_NEWFONT) makes the control use these colors.
        if (epi((CListCtrl*)((nint)self + 408), *(int*)((nint)pNMHDR + 36)) == 3u)
        {
            *(int*)((nint)pNMHDR + 48) = (int)GetSysColor(17);
            *(int*)((nint)pNMHDR + 52) = (int)GetSysColor(5);
        }
        else
        {
            *(int*)((nint)pNMHDR + 48) = (int)GetSysColor(8);
            *(int*)((nint)pNMHDR + 52) = (int)GetSysColor(5);
        }

        *pResult = 2;
    }
}

/// <summary>
/// Controls the two move buttons, 7063 at 1736 and 7062 at 1852. Only state 0 enables them. States
/// 1 and 2 each disable one button without re-enabling the other, and state 3 disables both.
/// </summary>
internal static unsafe void CallRoutingManagerDlgUpdateMoveButtons(CCallRoutingManagerDlg* self, uint uiState)
{
    switch (uiState)
    {
    case 0:
        efp((CWnd*)((nint)self + 1736), 1);
        efp((CWnd*)((nint)self + 1852), 1);
        break;
    case 1:
        efp((CWnd*)((nint)self + 1736), 0);
        break;
    case 2:
        efp((CWnd*)((nint)self + 1852), 0);
        break;
    default:
        // Values above 3 change neither button.
        if (uiState == 3)
        {
            efp((CWnd*)((nint)self + 1736), 0);
            efp((CWnd*)((nint)self + 1852), 0);
        }
        break;
    }
}

[SecurityCritical]
[DebuggerStepThrough]
internal static unsafe void HandleRootFree(jj* root)
{
    // Same release pattern as WizardRuleRootFree, applied to a jj slot: the stored handle is freed
    // and the slot zeroed.
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    handle.Free();
    *(int*)root = 0;
}

// CCheckedListCtrl member functions

internal static unsafe CImageList* CheckedListCtrlSetImageList(CListCtrl* self, CImageList* pImageList, int nImageList)
{
    // The image list handle is read from offset 4 of pImageList; a null pImageList sends a null
    // handle, which detaches the list.
    _IMAGELIST* imageList;
    if (pImageList == null)
    {
        imageList = null;
    }
    else
    {
        imageList = (_IMAGELIST*)*(int*)((nint)pImageList + 4);
    }

    // 4099 is LVM_SETIMAGELIST, with nImageList as the list type. The previous handle it returns
    // is passed to epv, and epv's result is returned.
    return epv(SendMessageW((HWND__*)*(int*)((nint)self + 32), 4099u, (uint)(nImageList), (int)imageList));
}

internal static unsafe void CheckedListCtrlOnShowWindow(CWnd* self, int bShow, uint nStatus)
{
    // Ignores bShow and nStatus and only calls ent.
    ent(self);
}

internal static unsafe void CheckedListCtrlOnButtonDown(CWnd* self, uint nFlags, CPoint point)
{
    // Ignores nFlags and point and calls the same ent as the show-window handler.
    ent(self);
}

// CCallsFromIDDlg member functions

internal static unsafe void CallsFromIDDlgDoDataExchange(CCallsFromIDDlg* self, CDataExchange* pDX)
{
    // Binds five controls, IDs 1733, 1734, 1730, 1732 and 1731.
    DDX_Control(pDX, 1733, (CWnd*)((nint)self + 164));
    DDX_Control(pDX, 1734, (CWnd*)((nint)self + 280));
    DDX_Control(pDX, 1730, (CWnd*)((nint)self + 396));
    DDX_Control(pDX, 1732, (CWnd*)((nint)self + 512));
    DDX_Control(pDX, 1731, (CWnd*)((nint)self + 628));
}

internal static unsafe AFX_MSGMAP* CallsFromIDDlgGetMessageMap(CCallsFromIDDlg* self)
{
    return ddz();
}

internal static unsafe void CallsFromIDDlgOnCancel(CCallsFromIDDlg* self)
{
    // Passes 2 to eqc.
    eqc((CDialog*)self, 2);
}

internal static unsafe void CallsFromIDDlgOnEditChange(CCallsFromIDDlg* self)
{
    // enu reads control 1730 (offset 396) into the string member at 156. Control 1733 is disabled
    // when ebs is true for that text and enabled otherwise, so it follows every edit.
    CCallsFromIDDlg* text = (CCallsFromIDDlg*)((nint)self + 156);
    enu((CWnd*)((nint)self + 396), (ATL.br*)text);
    if (ebs((ATL.ca*)text))
    {
        efp((CWnd*)((nint)self + 164), 0);
        return;
    }

    efp((CWnd*)((nint)self + 164), 1);
}

// CCallsToBranchDlg member functions

internal static unsafe void CallsToBranchDlgDoDataExchange(CCallsToBranchDlg* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 1740, (CWnd*)((nint)self + 160));
    DDX_Control(pDX, 1743, (CWnd*)((nint)self + 276));
    DDX_Control(pDX, 1744, (CWnd*)((nint)self + 392));
    DDX_Control(pDX, 1742, (CWnd*)((nint)self + 508));
}

internal static unsafe AFX_MSGMAP* CallsToBranchDlgGetMessageMap(CCallsToBranchDlg* self)
{
    return den();
}

internal static unsafe void CallsToBranchDlgOnSelChange(CCallsToBranchDlg* self)
{
    CCallsToBranchDlg* text;
    // 327 is CB_GETCURSEL, sent to the combo box's window handle at 192 (combo at 160). A result
    // of -1 means no selection, and the string at 156 is passed to egq instead of being filled by
    // eno.
    int selection = SendMessageW((HWND__*)*(int*)((nint)self + 192), 327u, 0u, 0);
    if (selection == -1)
    {
        text = (CCallsToBranchDlg*)((nint)self + 156);
        egq((ATL.ca*)text);
    }
    else
    {
        text = (CCallsToBranchDlg*)((nint)self + 156);
        eno((CComboBox*)((nint)self + 160), selection, (ATL.br*)text);
    }

    // Control 1743 (offset 276) is enabled only when ebs is false for the string. For example,
    // with no selection the string goes through egq first, and the result decides the button.
    int enable = !ebs((ATL.ca*)text) ? 1 : 0;
    efp((CWnd*)((nint)self + 276), enable);
}

internal static unsafe void CallsToBranchDlgOnOK(CCallsToBranchDlg* self)
{
    // Passes 1 to eqc, where OnCancel passes 2.
    eqc((CDialog*)self, 1);
}

internal static unsafe void CallsToBranchDlgOnCancel(CCallsToBranchDlg* self)
{
    eqc((CDialog*)self, 2);
}

// CConnectToDlg member functions

internal static unsafe void ConnectToDlgDoDataExchange(CConnectToDlg* self, CDataExchange* pDX)
{
    DDX_Control(pDX, 1345, (CWnd*)((nint)self + 172));
    DDX_Control(pDX, 1347, (CWnd*)((nint)self + 288));
    DDX_Control(pDX, 1341, (CWnd*)((nint)self + 404));
    DDX_Control(pDX, 1342, (CWnd*)((nint)self + 520));
    DDX_Control(pDX, 1340, (CWnd*)((nint)self + 636));
    DDX_Control(pDX, 1348, (CWnd*)((nint)self + 760));
    // DDX_Radio maps the group starting at control 1053 to the int at 752, and checkbox 7051 maps
    // to 756.
    DDX_Radio(pDX, 1053, (int*)((nint)self + 752));
    DDX_Check(pDX, 7051, (int*)((nint)self + 756));
}

internal static unsafe AFX_MSGMAP* ConnectToDlgGetMessageMap(CConnectToDlg* self)
{
    return dfa();
}

/// <summary>
/// Stores the context at 152 and 164. The action slot at 168 must already come from
/// ActionRootCreate before ActionRootSet runs.
/// </summary>
internal static unsafe void ConnectToDlgInitialize(CConnectToDlg* self, ActionInvocation action, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
{
    *(int*)((nint)self + 152) = (int)pGlobalData;
    *(int*)((nint)self + 164) = (int)pHL;
    ActionRootSet((jr*)((nint)self + 168), action);
}

internal static unsafe void ConnectToDlgOnCheckClicked(CConnectToDlg* self)
{
    // efo is called with 1 before the checkbox value at 756 is read.
    efo((CWnd*)self, 1);
    if (*(int*)((nint)self + 756) != 0)
    {
        *(int*)((nint)self + 752) = 0;
        efo((CWnd*)self, 0);
        efp(env((CWnd*)self, 1053), 0);
        efp(env((CWnd*)self, 1054), 0);
        efp((CWnd*)((nint)self + 172), 0);
    }
    else
    {
        // When unchecked, the same three controls are re-enabled, and the radio index keeps
        // whatever value efo left.
        efp(env((CWnd*)self, 1053), 1);
        efp(env((CWnd*)self, 1054), 1);
        efp((CWnd*)((nint)self + 172), 1);
    }
    // dfd runs in both branches, as it does after each edit change.
    dfd(self);
}

internal static unsafe void ConnectToDlgOnCancel(CConnectToDlg* self)
{
    eqc((CDialog*)self, 2);
}

internal static unsafe void ConnectToDlgOnChangeFirst(CConnectToDlg* self)
{
    // Both change handlers delegate to dfd and do nothing else.
    dfd(self);
}

internal static unsafe void ConnectToDlgOnChangeSecond(CConnectToDlg* self)
{
    dfd(self);
}

[SecuritySafeCritical]
[DebuggerStepThrough]
internal static unsafe jr* ActionRootCreate(jr* root)
{
    // Same pattern as WizardRuleRootCreate: a handle with no target whose integer value goes into
    // the first four bytes of root.
    IntPtr handle = (IntPtr)GCHandle.Alloc(null);
    *(int*)root = (int)handle;
    return root;
}

[DebuggerStepThrough]
[SecurityCritical]
internal static unsafe void ActionRootFree(jr* root)
{
    // The slot must hold a live handle; it is freed and then zeroed.
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    handle.Free();
    *(int*)root = 0;
}

[SecurityCritical]
[DebuggerStepThrough]
internal static unsafe jr* ActionRootSet(jr* root, ActionInvocation t)
{
    nint address = new IntPtr(*(int*)root);
    GCHandle handle = (GCHandle)address;
    // Retargets the handle, so the dialog reaches the new ActionInvocation through the same slot.
    handle.Target = t;
    return root;
}
}
