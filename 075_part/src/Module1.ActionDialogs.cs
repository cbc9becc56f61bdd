/*
 * Handlers for a set of MFC dialogs that work on raw object memory: each routine takes a dialog
 * pointer and reads or writes fields at fixed byte offsets from it. DoDataExchange routines bind
 * control ids to member slots. OnInitDialog routines fill controls and set their starting enable
 * states. Button handlers pass a result code to eqc. A growable array of 4-byte elements backs the
 * delete-rules dialog's list; StringArraySetSize resizes it and StringArraySerialize reads or
 * writes it. Managed model objects are reached from native memory through GCHandles whose values
 * are stored as 32-bit integers in a root slot.
 */
using System;

internal partial class Module1
{
    [System.Security.SecuritySafeCritical]
    internal static unsafe IpPbx.Script.Model.Components.ActionInvocation ActionInvocationRootGet(jr* root)
    {
        // The root slot holds a GCHandle value truncated to 32 bits. It must already contain a
        // handle made with GCHandle.Alloc; any other value gives an invalid handle on the cast
        // below.
        var handlePtr = new IntPtr(*(int*)root);
        System.Runtime.InteropServices.GCHandle handle = (System.Runtime.InteropServices.GCHandle)handlePtr;
        // The cast throws InvalidCastException if the target is of another type; a null target
        // returns null.
        return (IpPbx.Script.Model.Components.ActionInvocation)handle.Target;
    }

    internal static unsafe void ConnectToLoopDlg_DoDataExchange(CConnectToLoopDlg* self, CDataExchange* pDX)
    {
        // DDX_Control ties each control id to the CWnd member at the given offset. Members lie 116
        // bytes apart, except for the 132-byte gap between +420 and +552.
        DDX_Control(pDX, 1345, (CWnd*)((long)self + 188));
        DDX_Control(pDX, 1347, (CWnd*)((long)self + 304));
        DDX_Control(pDX, 1349, (CWnd*)((long)self + 420));
        DDX_Control(pDX, 1453, (CWnd*)((long)self + 552));
        DDX_Control(pDX, 5002, (CWnd*)((long)self + 668));
        DDX_Control(pDX, 5003, (CWnd*)((long)self + 784));
        DDX_Control(pDX, 5001, (CWnd*)((long)self + 900));
        DDX_Control(pDX, 5004, (CWnd*)((long)self + 1016));
        DDX_Control(pDX, 5000, (CWnd*)((long)self + 1132));
        DDX_Control(pDX, 1341, (CWnd*)((long)self + 1248));
        DDX_Control(pDX, 1342, (CWnd*)((long)self + 1364));
        DDX_Control(pDX, 1340, (CWnd*)((long)self + 1480));
        DDX_Control(pDX, 1348, (CWnd*)((long)self + 1596));
        // DDX_Radio stores the zero-based index of the checked button in the group that starts at
        // id 1053 into the int at +1712. The checkbox state goes into the adjacent int at +1716.
        DDX_Radio(pDX, 1053, (int*)((long)self + 1712));
        DDX_Check(pDX, 7050, (int*)((long)self + 1716));
    }

    internal static unsafe AFX_MSGMAP* ConnectToLoopDlg_GetMessageMap(CConnectToLoopDlg* self)
    {
        return dfv();
    }

    internal static unsafe void ConnectToLoopDlg_OnControlChange1(CConnectToLoopDlg* self)
    {
        // All four control-change handlers do the same thing: they forward the dialog to dfy.
        dfy(self);
    }

    internal static unsafe void ConnectToLoopDlg_OnCancel(CConnectToLoopDlg* self)
    {
        // dgh is called first, then eqc with code 2, the same code the other cancel handlers pass.
        dgh(self);
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void ConnectToLoopDlg_OnControlChange2(CConnectToLoopDlg* self)
    {
        dfy(self);
    }

    internal static unsafe void ConnectToLoopDlg_OnControlChange3(CConnectToLoopDlg* self)
    {
        dfy(self);
    }

    internal static unsafe void ConnectToLoopDlg_OnControlChange4(CConnectToLoopDlg* self)
    {
        dfy(self);
    }

    internal static unsafe void ConnectToLoopDlg_OnDestroy(CConnectToLoopDlg* self)
    {
        // The timer id lives at +172, and zero is treated as no timer, so KillTimer is skipped in
        // that case.
        uint timerId = (uint)(*(int*)((long)self + 172));
        if (timerId != 0U)
        {
            // KillTimer takes the dialog's own window handle, read at +32. The slot is then zeroed
            // so a repeated destroy does not kill the same id twice.
            KillTimer(*(int*)((long)self + 32), timerId);
            *(int*)((long)self + 172) = 0;
        }
        // enp runs on both paths, after the timer cleanup.
        enp((CWnd*)self);
    }

    internal static unsafe void DayOfWeekDlg_DoDataExchange(CDayOfWeekDlg* self, CDataExchange* pDX)
    {
        // Three control members sit 116 bytes apart. Seven checkbox ints follow, packed 4 bytes
        // apart from +504 to +528.
        DDX_Control(pDX, 1028, (CWnd*)((long)self + 156));
        DDX_Control(pDX, 1026, (CWnd*)((long)self + 272));
        DDX_Control(pDX, 1027, (CWnd*)((long)self + 388));
        DDX_Check(pDX, 1023, (int*)((long)self + 504));
        DDX_Check(pDX, 1019, (int*)((long)self + 508));
        DDX_Check(pDX, 1025, (int*)((long)self + 512));
        DDX_Check(pDX, 1024, (int*)((long)self + 516));
        DDX_Check(pDX, 1022, (int*)((long)self + 520));
        DDX_Check(pDX, 1020, (int*)((long)self + 524));
        DDX_Check(pDX, 1021, (int*)((long)self + 528));
    }

    internal static unsafe AFX_MSGMAP* DayOfWeekDlg_GetMessageMap(CDayOfWeekDlg* self)
    {
        return dgv();
    }

    internal static unsafe void DayOfWeekDlg_OnOK(CDayOfWeekDlg* self)
    {
        // OK and Cancel differ only in the code passed to eqc: 1 here and 2 on cancel.
        eqc((CDialog*)self, 1);
    }

    internal static unsafe void DayOfWeekDlg_OnCancel(CDayOfWeekDlg* self)
    {
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void DeleteRulesDlg_DoDataExchange(CDeleteRulesDlg* self, CDataExchange* pDX)
    {
        // The list control bound here starts at +172. Its window handle, which OnInitDialog uses,
        // is therefore read 32 bytes further on, at +204, the same 32-byte offset at which the
        // dialog's own handle sits.
        DDX_Control(pDX, 5005, (CWnd*)((long)self + 172));
    }

    internal static unsafe AFX_MSGMAP* DeleteRulesDlg_GetMessageMap(CDeleteRulesDlg* self)
    {
        return dhh();
    }

    internal static unsafe int DeleteRulesDlg_OnInitDialog(CDeleteRulesDlg* self)
    {
        // efs runs on the dialog base first. The list is then sent message 388 once, followed by
        // one message 384 for each rule name.
        efs((CDialog*)self);
        SendMessageW(*(int*)((long)self + 204), 388U, 0U, 0);
        int num = 0;
        // The rule array sits at +152 with the layout StringArraySetSize uses: the element pointer
        // at +156 and the element count at +160.
        while (num < *(int*)((long)self + 160))
        {
            // The bound check reads the same count field as the loop condition, so within the loop
            // it only trips for a negative index.
            if (num < 0 || num >= *(int*)((long)self + 152 + 8))
            {
                AfxThrowInvalidArgException();
                break;
            }
            // Element num lives at data + num*4. ecm turns it into the character pointer sent with
            // message 384.
            char* ruleName = ecm((ATL.ca*)(num * 4 + *(int*)((long)self + 152 + 4)));
            SendMessageW(*(int*)((long)self + 204), 384U, 0U, ruleName);
            num = num + 1;
        }
        // Returning 1 leaves focus placement to the framework default.
        return 1;
    }

    internal static unsafe void DeleteRulesDlg_OnYes(CDeleteRulesDlg* self)
    {
        // Yes and No close with codes 6 and 7.
        eqc((CDialog*)self, 6);
    }

    internal static unsafe void DeleteRulesDlg_OnNo(CDeleteRulesDlg* self)
    {
        eqc((CDialog*)self, 7);
    }

    internal static unsafe void DeleteRulesDlg_RemoveAllRules(CDeleteRulesDlg* self)
    {
        // Passing -1 as the grow step keeps the stored step. Size 0 releases every element and the
        // buffer.
        StringArraySetSize((jk*)((long)self + 152), 0, -1);
    }

    /// <summary>
    /// The array layout used here is: element buffer pointer at +4, element count at +8, allocated
    /// capacity at +12 and grow step at +16. Each element is 4 bytes.
    /// </summary>
    internal static unsafe void StringArraySetSize(jk* array, int nNewSize, int nGrowBy)
    {
        // A negative size throws before any field changes.
        if (nNewSize < 0)
        {
            AfxThrowInvalidArgException();
        }

        // Only a non-negative grow step is stored; -1 keeps the current one.
        if (nGrowBy >= 0)
        {
            *(int*)((long)array + 16) = nGrowBy;
        }

        // Size 0 calls ecs on every live element, frees the buffer with ebp, then zeroes the
        // pointer, capacity and count. A later grow therefore starts from the no-buffer branch.
        if (nNewSize == 0)
        {
            if (*(int*)((long)array + 4) != 0)
            {
                int index = 0;
                if (0 < *(int*)((long)array + 8))
                {
                    do
                    {
                        ecs(index * 4 + *(int*)((long)array + 4));
                        index = index + 1;
                    }
                    while (index < *(int*)((long)array + 8));
                }
                ebp((void*)*(int*)((long)array + 4));
                *(int*)((long)array + 4) = 0;
            }
            *(int*)((long)array + 12) = 0;
            *(int*)((long)array + 8) = 0;
        }
        else
        {
            // With no buffer yet, the capacity is the larger of the requested size and the grow
            // step. For example, size 3 with step 10 allocates 10 slots, while size 12 with step
            // 10 allocates 12.
            uint oldData = (uint)(*(int*)((long)array + 4));
            if (oldData == 0U)
            {
                int growBy = *(int*)((long)array + 16);
                int capacity;
                if (nNewSize <= growBy)
                {
                    capacity = growBy;
                }
                else
                {
                    capacity = nNewSize;
                }

                void* data = ejo((uint)(capacity * 4));
                *(int*)((long)array + 4) = (int)data;
                // The whole buffer is zeroed, then ebz is called on each of the first nNewSize
                // slots. Slots beyond the size stay zero.
                memset(data, 0, (uint)(capacity * 4));
                int index = 0;
                if (0 < nNewSize)
                {
                    do
                    {
                        var element = (ATL.br*)(index * 4 + *(int*)((long)array + 4));
                        if (element != null)
                        {
                            ebz(element);
                        }
                        index = index + 1;
                    }
                    while (index < nNewSize);
                }
                *(int*)((long)array + 8) = nNewSize;
                *(int*)((long)array + 12) = capacity;
            }
            else
            {
                // A new size that fits the current capacity reuses the buffer.
                int maxSize = *(int*)((long)array + 12);
                if (nNewSize <= maxSize)
                {
                    int size = *(int*)((long)array + 8);
                    if (nNewSize > size)
                    {
                        // Growing in place zeroes only the added slots, from the old count up to
                        // nNewSize, and calls ebz on each. The count field still holds the old
                        // size during this loop, which is what marks where the new slots start.
                        memset((void*)(size * 4 + (int)oldData), 0, (uint)(nNewSize - size << 2));
                        int index = 0;
                        if (0 < nNewSize - *(int*)((long)array + 8))
                        {
                            do
                            {
                                var element = (ATL.br*)((*(int*)((long)array + 8) + index) * 4 +
                                                        *(int*)((long)array + 4));
                                if (element != null)
                                {
                                    ebz(element);
                                }
                                index = index + 1;
                            }
                            while (index < nNewSize - *(int*)((long)array + 8));
                        }
                    }
                    else if (size > nNewSize)
                    {
                        // Shrinking calls ecs on the slots from nNewSize up to the old count. The
                        // count field is written only after the loop, so the loop bound stays old
                        // size minus new size.
                        int index = 0;
                        if (0 < size - nNewSize)
                        {
                            int offset = nNewSize << 2;
                            do
                            {
                                ecs(offset + *(int*)((long)array + 4));
                                index = index + 1;
                                offset = offset + 4;
                            }
                            while (index < *(int*)((long)array + 8) - nNewSize);
                        }
                    }
                    *(int*)((long)array + 8) = nNewSize;
                }
                else
                {
                    // A stored step of 0 derives the step from the current count: count/8, clamped
                    // to 4..1024. For example, 16 gives 4, 100 gives 12 and 20000 gives 1024.
                    nGrowBy = *(int*)((long)array + 16);
                    if (nGrowBy == 0)
                    {
                        int growStep = *(int*)((long)array + 8) / 8;
                        int clampedStep;
                        if (growStep < 4)
                        {
                            clampedStep = 4;
                        }
                        else
                        {
                            if (growStep <= 1024)
                            {
                                clampedStep = growStep;
                            }
                            else
                            {
                                clampedStep = 1024;
                            }
                        }
                        nGrowBy = clampedStep;
                    }

                    // The new capacity is the larger of nNewSize and capacity plus step. For
                    // example, capacity 20 with step 4 and a request of 21 gives 24, while a
                    // request of 30 gives 30.
                    int grownMax = nGrowBy + maxSize;
                    int newMax;
                    if (nNewSize >= grownMax)
                    {
                        newMax = nNewSize;
                    }
                    else
                    {
                        newMax = grownMax;
                    }

                    int newCapacity = newMax;
                    // This check throws if the computed capacity ends up below the current one.
                    if (newCapacity < maxSize)
                    {
                        AfxThrowInvalidArgException();
                    }

                    ATL.br* newData = (ATL.br*)ejo((uint)(newCapacity * 4));
                    // Only the old count's worth of element bytes is copied, and memcpy_s errors
                    // go through AfxCrtErrorCheck.
                    uint copySizeInBytes = (uint)(*(int*)((long)array + 8) << 2);
                    void* source = (void*)*(int*)((long)array + 4);
                    AfxCrtErrorCheck(memcpy_s((void*)newData, (uint)(newCapacity * 4), source, copySizeInBytes));
                    int size = *(int*)((long)array + 8);
                    // Added slots, from the old count up to nNewSize, are zeroed and passed to
                    // ebz, as in the in-place grow.
                    memset((void*)(size * 4 + (nint)newData), 0, (uint)(nNewSize - size << 2));
                    int index = 0;
                    if (0 < nNewSize - *(int*)((long)array + 8))
                    {
                        do
                        {
                            var element = (ATL.br*)((*(int*)((long)array + 8) + index) * 4 + (nint)newData);
                            if (element != null)
                            {
                                ebz(element);
                            }
                            index = index + 1;
                        }
                        while (index < nNewSize - *(int*)((long)array + 8));
                    }

                    // Elements move by raw copy, so ecs is not called on the old slots; their
                    // contents now belong to the new buffer. The old buffer is freed only after
                    // the copy, then the pointer, count and capacity switch over.
                    ebp((void*)*(int*)((long)array + 4));
                    *(int*)((long)array + 4) = (int)newData;
                    *(int*)((long)array + 8) = nNewSize;
                    *(int*)((long)array + 12) = newCapacity;
                }
            }
        }
    }

    internal static unsafe void StringArraySerialize(jk* array, CArchive* archive)
    {
        // Bit 0 of the int at +24 of the archive picks the direction. When it is clear, the count
        // is written with eqh; when it is set, a count is read with eqg and the array is resized
        // to it first.
        if ((*(int*)((long)archive + 24) & 1) == 0)
        {
            eqh(archive, (uint)(*(int*)((long)array + 8)));
        }
        else
        {
            var count = eqg(archive);
            StringArraySetSize(array, (int)count, -1);
        }

        // eqf gets the element buffer and count in both directions, so after a read it works on a
        // buffer already sized to the stored count. A count of 0 leaves the buffer pointer at 0.
        eqf(archive, *(int*)((long)array + 4), *(int*)((long)array + 8));
    }

    internal static int AfxCrtErrorCheck(int error)
    {
        // Codes 0 and 80 are returned unchanged, and 12 raises the memory exception. Codes 22 and
        // 34, like every other unlisted code, raise the invalid-argument exception.
        switch (error)
        {
            case 0:
                return error;
            case 12:
                AfxThrowMemoryException();
                return error;
            case 22:
                break;
            case 34:
                break;
            case 80:
                return error;
            default:
                AfxThrowInvalidArgException();
                break;
        }

        // This point is reached from 22, 34 and the default branch. AfxThrowInvalidArgException
        // does not return, so the lines after it do not run.
        AfxThrowInvalidArgException();
        AfxThrowMemoryException();
        return error;
    }

    internal static unsafe int FileDialogEx_DoModal(CFileDialogEx* self)
    {
        nint basePtr = (nint)self;

        // The file-name buffer pointer at +180 and its length in characters at +184 lie inside the
        // structure at +152 that is passed to the common dialog. Everything after the current
        // string's terminator is zeroed.
        uint length = wcslen(*(int*)(basePtr + 180)) + 1U;
        // For example, a 260-character buffer holding a 9-character name gives a length of 10.
        // That clears 250 characters (500 bytes), starting 20 bytes in; the subtraction happens
        // before the shift.
        memset((int)(length * 2U) + *(int*)(basePtr + 180), 0, (uint)(*(int*)(basePtr + 184)) - length << 1);
        var focusWnd = GetFocus();
        int ownerDisabled = 0;
        // The owner from eql is stored at +156, which lies inside the structure at +152, so the
        // common dialog sees it as its owner.
        var owner = eql((CDialog*)basePtr);
        *(int*)(basePtr + 156) = (int)owner;
        // The owner is disabled only if it was enabled, and ownerDisabled records this. It is then
        // re-enabled afterwards only in that case, so an owner that was already disabled stays
        // disabled.
        if (owner != null && IsWindowEnabled(owner) != 0)
        {
            ownerDisabled = 1;
            EnableWindow(*(int*)(basePtr + 156), 0);
        }

        int dialogResult;
        // A nonzero flag at +240 selects the open dialog; zero selects the save dialog.
        if (*(int*)(basePtr + 240) != 0)
        {
            dialogResult = GetOpenFileNameW((tagOFNW*)(basePtr + 152));
        }
        else
        {
            dialogResult = GetSaveFileNameW((tagOFNW*)(basePtr + 152));
        }

        if (ownerDisabled != 0)
        {
            EnableWindow(*(int*)(basePtr + 156), 1);
        }

        // Focus is restored only if the window that had it still exists.
        if (IsWindow(focusWnd) != 0)
        {
            SetFocus(focusWnd);
        }

        eqk((CDialog*)basePtr);
        int result;
        // A zero return, which covers both cancel and failure, is reported as 2; any nonzero
        // result passes through.
        if (dialogResult == 0)
        {
            result = 2;
        }
        else
        {
            result = dialogResult;
        }

        return result;
    }

    /// <summary>
    /// Both this dialog and the MP3 status dialog report the class returned by eqj as their base.
    /// </summary>
    internal static unsafe CRuntimeClass* InputDlg_GetBaseClass()
    {
        return eqj();
    }

    internal static unsafe void InputDlg_DoDataExchange(CInputDlg* self, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1003, (CWnd*)((long)self + 164));
        DDX_Control(pDX, 1, (CWnd*)((long)self + 280));
        DDX_Control(pDX, 2, (CWnd*)((long)self + 396));
        // The text at +512 is exchanged with id 1003, then checked against the maximum length
        // stored at +160.
        var ptr = (CInputDlg*)((long)self + 512);
        DDX_Text(pDX, 1003, (ATL.br*)ptr);
        DDV_MaxChars(pDX, (ATL.br*)ptr, *(int*)((long)self + 160));
        // Id 1006 exchanges a separate string held at +516.
        DDX_Text(pDX, 1006, (ATL.br*)((long)self + 516));
    }

    internal static unsafe AFX_MSGMAP* InputDlg_GetMessageMap(CInputDlg* self)
    {
        return dii();
    }

    internal static unsafe int InputDlg_OnInitDialog(CInputDlg* self)
    {
        efs((CDialog*)self);
        InputDlg_UpdateOkButton(self);
        // The edit control bound at +164 has its handle at +196. It receives the maximum length
        // from +160 as the wParam of message 197.
        SendMessageW(*(int*)((long)self + 196), 197U, (uint)(*(int*)((long)self + 160)), 0);
        // ech is handed the strings at +516 and +152. edp then gets the characters of the string
        // at +156 for the dialog itself.
        ech((ATL.br*)((long)self + 516), (ATL.br*)((long)self + 152));
        edp((CWnd*)self, ecm((ATL.ca*)((long)self + 156)));
        efo((CWnd*)self, 0);
        return 1;
    }

    internal static unsafe void InputDlg_UpdateOkButton(CInputDlg* self)
    {
        efo((CWnd*)self, 1);
        var ptr = (CInputDlg*)((long)self + 512);
        // The control at +280 (id 1) is enabled only when the text has at least one character
        // other than a space. Empty or all-space text such as "   " disables it, while "  a"
        // enables it when the scan reaches the third character.
        int value = 0;
        if (ecr((ATL.ca*)ptr) > 0)
        {
            int num = 0;
            while (num < ecr((ATL.ca*)ptr))
            {
                // The scan stops at the first non-space character.
                if (eej((ATL.ca*)ptr, num) != ' ')
                {
                    value = 1;
                    break;
                }
                num = num + 1;
            }
        }

        efp((CWnd*)((long)self + 280), value);
    }

    internal static unsafe CRuntimeClass* Mp3ToWavConverterStatusDlg_GetBaseClass()
    {
        return eqj();
    }

    internal static unsafe void Mp3ToWavConverterStatusDlg_DoDataExchange(CMp3ToWavConverterStatusDlg* self, CDataExchange* pDX)
    {
    }

    internal static unsafe AFX_MSGMAP* Mp3ToWavConverterStatusDlg_GetMessageMap(CMp3ToWavConverterStatusDlg* self)
    {
        return diu();
    }

    internal static unsafe int Mp3ToWavConverterStatusDlg_OnInitDialog(CMp3ToWavConverterStatusDlg* self)
    {
        efs((CDialog*)self);
        HWND__* hwnd;
        if (self == null)
        {
            hwnd = null;
        }
        else
        {
            // The dialog's own window handle at +32 is passed to cqb, together with the value at
            // +152, 1039 and 0.
            hwnd = (HWND__*)*(int*)((long)self + 32);
        }

        // Initialisation succeeds only when cqb returns a non-negative value and cpv then returns
        // exactly 1. Otherwise eqc gets 0 and the method returns 0.
        if (cqb(*(int*)((long)self + 152), hwnd, 1039U, 0) >= 0 &&
            cpv(*(int*)((long)self + 152)) == 1)
        {
            return 1;
        }

        eqc((CDialog*)self, 0);
        return 0;
    }

    internal static unsafe void Mp3ToWavConverterStatusDlg_OnCancel(CMp3ToWavConverterStatusDlg* self)
    {
        // cpw and then cqa are called on the value at +152 before the dialog gets code 2.
        cpw(*(int*)((long)self + 152));
        cqa(*(int*)((long)self + 152));
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void NewActionDlg_DoDataExchange(CNewActionDlg* self, CDataExchange* pDX)
    {
        // The radio index at +164 is what UpdateControls and OnOK test, and the text at +168 is
        // what OnOK hands to ech.
        DDX_Radio(pDX, 2009, (int*)((long)self + 164));
        DDX_Text(pDX, 7046, (ATL.br*)((long)self + 168));
    }

    internal static unsafe AFX_MSGMAP* NewActionDlg_GetMessageMap(CNewActionDlg* self)
    {
        return djd();
    }

    internal static unsafe int NewActionDlg_OnInitDialog(CNewActionDlg* self)
    {
        // The radio index is reset to 0 right after efs and before efo runs with 0, so the first
        // radio button is always the starting choice.
        efs((CDialog*)self);
        *(int*)((long)self + 164) = 0;
        efo((CWnd*)self, 0);
        // egq is called on the string at +156, and the flag at +160 is set to 1, matching what
        // OnOK writes for radio index 0.
        egq((ATL.ca*)((long)self + 156));
        *(int*)((long)self + 160) = 1;
        NewActionDlg_UpdateControls(self);
        // When the int at +152 is zero, control 2010 is disabled and eqm is called on it.
        if (*(int*)((long)self + 152) == 0)
        {
            efp(env((CWnd*)self, 2010), 0);
            eqm(env((CWnd*)self, 2010), 268435456U, 0U, 0U);
        }

        // efg targets control 7046. Returning 0 tells the framework that focus was already placed.
        efg(env((CWnd*)self, 7046));
        return 0;
    }

    internal static unsafe void NewActionDlg_OnSelectionChanged(CNewActionDlg* self)
    {
        NewActionDlg_UpdateControls(self);
    }

    internal static unsafe void NewActionDlg_UpdateControls(CNewActionDlg* self)
    {
        int enableOk = 1;
        efo((CWnd*)self, 1);
        // Radio index 0 enables control 7046 and disables OK (id 1) when ebs reports true for the
        // text at +168. Any other index disables 7046 and leaves OK enabled.
        if (*(int*)((long)self + 164) == 0)
        {
            var ptr = env((CWnd*)self, 7046);
            efp(ptr, 1);
            if (ebs((ATL.ca*)((long)self + 168)))
            {
                enableOk = 0;
            }
        }
        else
        {
            efp(env((CWnd*)self, 7046), 0);
        }

        efp(env((CWnd*)self, 1), enableOk);
    }

    internal static unsafe void NewActionDlg_OnOK(CNewActionDlg* self)
    {
        efo((CWnd*)self, 1);
        int num;
        // The flag at +160 becomes 1 for radio index 0 and 0 otherwise; this is set before ech and
        // epp run.
        if (*(int*)((long)self + 164) == 0)
        {
            num = 1;
        }
        else
        {
            num = 0;
        }

        *(int*)((long)self + 160) = num;
        ech((ATL.br*)((long)self + 156), (ATL.br*)((long)self + 168));
        epp((CDialog*)self);
    }

    internal static unsafe void NewRuleDlg_DoDataExchange(CNewRuleDlg* self, CDataExchange* pDX)
    {
        DDX_Radio(pDX, 1041, (int*)((long)self + 152));
    }

    internal static unsafe AFX_MSGMAP* NewRuleDlg_GetMessageMap(CNewRuleDlg* self)
    {
        return djn();
    }

    internal static unsafe void NewRuleDlg_OnRadioChanged(CNewRuleDlg* self)
    {
        efo((CWnd*)self, 1);
    }

    internal static unsafe void OverwriteFileDlg_DoDataExchange(COverwriteFileDlg* self, CDataExchange* pDX)
    {
        DDX_Text(pDX, 1801, (ATL.br*)((long)self + 152));
        DDX_Text(pDX, 1955, (ATL.br*)((long)self + 156));
    }

    internal static unsafe AFX_MSGMAP* OverwriteFileDlg_GetMessageMap(COverwriteFileDlg* self)
    {
        return dju();
    }

    internal static unsafe void OverwriteFileDlg_SetDefaultButton(COverwriteFileDlg* self)
    {
        SendMessageW(*(int*)((long)self + 32), 1025U, 1U, 0);
    }

    internal static unsafe void PlaySoundDlg_DoDataExchange(CPlaySoundDlg* self, CDataExchange* pDX)
    {
        // The combo box bound to id 1453 starts at +640, so the selection query reads its handle
        // at +672.
        DDX_Control(pDX, 5002, (CWnd*)((long)self + 176));
        DDX_Control(pDX, 5003, (CWnd*)((long)self + 292));
        DDX_Control(pDX, 5001, (CWnd*)((long)self + 408));
        DDX_Control(pDX, 5004, (CWnd*)((long)self + 524));
        DDX_Control(pDX, 1453, (CWnd*)((long)self + 640));
        DDX_Control(pDX, 1452, (CWnd*)((long)self + 756));
        DDX_Control(pDX, 1451, (CWnd*)((long)self + 872));
        DDX_Control(pDX, 1450, (CWnd*)((long)self + 988));
    }

    internal static unsafe AFX_MSGMAP* PlaySoundDlg_GetMessageMap(CPlaySoundDlg* self)
    {
        return dkb();
    }

    internal static unsafe void PlaySoundDlg_OnSoundSelChange(CPlaySoundDlg* self)
    {
        var selection = SendMessageW(*(int*)((long)self + 672), 327U, 0U, 0);
        int value;
        // A result of -1 is treated as no selection and disables the control at +872 (id 1451);
        // any other value enables it.
        if (selection != -1L)
        {
            value = 1;
        }
        else
        {
            value = 0;
        }

        efp((CWnd*)((long)self + 872), value);
        var ptr = (CPlaySoundDlg*)((long)self + 640);
        // Both state checks get the value at +152 and the same combo box. Each also gets one image
        // button: the one at +408 (id 5001) or the one at +524 (id 5004).
        CheckPlaySoundButtonStateEx(*(int*)((long)self + 152), (CComboBox*)ptr,
                                    (CImageButtonWithStyle*)((long)self + 408));
        CheckDeleteSoundButtonStateEx(*(int*)((long)self + 152), (CComboBox*)ptr,
                                      (CImageButtonWithStyle*)((long)self + 524));
        efo((CWnd*)self, 0);
    }

    internal static unsafe void PlaySoundDlg_OnCancel(CPlaySoundDlg* self)
    {
        dkl(self);
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void PlaySoundDlg_OnDestroy(CPlaySoundDlg* self)
    {
        // This is the same timer cleanup as in the loop dialog, with the timer id at +160.
        uint timerId = (uint)(*(int*)((long)self + 160));
        if (timerId != 0U)
        {
            KillTimer(*(int*)((long)self + 32), timerId);
            *(int*)((long)self + 160) = 0;
        }
        enp((CWnd*)self);
    }

    internal static unsafe void RecordMessageDlg_DoDataExchange(CRecordMessageDlg* self, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1565, (CWnd*)((long)self + 160));
        DDX_Control(pDX, 1561, (CWnd*)((long)self + 276));
        DDX_Control(pDX, 1562, (CWnd*)((long)self + 392));
        DDX_Control(pDX, 1560, (CWnd*)((long)self + 508));
        DDX_Check(pDX, 7035, (int*)((long)self + 624));
    }

    internal static unsafe AFX_MSGMAP* RecordMessageDlg_GetMessageMap(CRecordMessageDlg* self)
    {
        return dkw();
    }

    internal static unsafe void RecordMessageDlg_SetAction(CRecordMessageDlg* self, IpPbx.Script.Model.Components.ActionInvocation action)
    {
        dfo((jr*)((long)self + 156), action);
    }

    internal static unsafe void RecordMessageDlg_OnCancel(CRecordMessageDlg* self)
    {
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void RecordMessageDlg_OnIgnore(CRecordMessageDlg* self)
    {
    }

    internal static unsafe void ResultDlg_DoDataExchange(CResultDlg* self, CDataExchange* pDX)
    {
        // Controls 7049 and 1051 sit 116 bytes apart. After a 168-byte gap come three more
        // controls spaced 116 bytes apart, starting at +448.
        DDX_Control(pDX, 7049, (CWnd*)((long)self + 164));
        DDX_Control(pDX, 1051, (CWnd*)((long)self + 280));
        DDX_Control(pDX, 1700, (CWnd*)((long)self + 448));
        DDX_Control(pDX, 1701, (CWnd*)((long)self + 564));
        DDX_Control(pDX, 1702, (CWnd*)((long)self + 680));
    }

    internal static unsafe AFX_MSGMAP* ResultDlg_GetMessageMap(CResultDlg* self)
    {
        return dlh();
    }

    internal static unsafe void
        ResultDlg_Init(CResultDlg* self, GlobalDataCtx* pGlobalData, IpPbx.Script.Model.Components.RuleDeclarations rules)
    {
        *(int*)((long)self + 152) = (int)pGlobalData;
        // The slot at +156 must already hold a handle from RuleDeclarationsRootInit, because
        // assignment reads it as an existing GCHandle.
        RuleDeclarationsRootAssign((jj*)((long)self + 156), rules);
    }

    internal static unsafe void ResultDlg_OnOK(CResultDlg* self)
    {
        eqc((CDialog*)self, 1);
    }

    [System.Security.SecuritySafeCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe jj* RuleDeclarationsRootInit(jj* root)
    {
        // A handle with a null target is allocated so that Assign can later set Target on it. Its
        // IntPtr is stored truncated to 32 bits.
        var handle = System.Runtime.InteropServices.GCHandle.Alloc(null);
        IntPtr handlePtr = (IntPtr)handle;
        *(int*)root = (int)handlePtr.ToPointer();
        return root;
    }

    [System.Security.SecurityCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe jj* RuleDeclarationsRootAssign(jj* root, IpPbx.Script.Model.Components.RuleDeclarations t)
    {
        var handlePtr = new IntPtr(*(int*)root);
        System.Runtime.InteropServices.GCHandle handle = (System.Runtime.InteropServices.GCHandle)handlePtr;
        // Setting Target swaps the referenced object while the handle value stored in root stays
        // the same.
        handle.Target = t;
        return root;
    }

    [System.Security.SecuritySafeCritical]
    internal static unsafe IpPbx.Script.Model.Components.RuleDeclarations RuleDeclarationsRootGet(jj* root)
    {
        var handlePtr = new IntPtr(*(int*)root);
        System.Runtime.InteropServices.GCHandle handle = (System.Runtime.InteropServices.GCHandle)handlePtr;
        return (IpPbx.Script.Model.Components.RuleDeclarations)handle.Target;
    }

    internal static unsafe void SeqOfActDefDlg_DoDataExchange(CSeqOfActDefDlg* self, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1312, (CWnd*)((long)self + 240));
        DDX_Control(pDX, 1310, (CWnd*)((long)self + 408));
        DDX_Control(pDX, 1301, (CWnd*)((long)self + 536));
        DDX_Control(pDX, 7063, (CWnd*)((long)self + 664));
        DDX_Control(pDX, 7062, (CWnd*)((long)self + 780));
        DDX_Control(pDX, 1303, (CWnd*)((long)self + 896));
        DDX_Control(pDX, 1318, (CWnd*)((long)self + 1012));
        DDX_Control(pDX, 1313, (CWnd*)((long)self + 1128));
        DDX_Control(pDX, 1306, (CWnd*)((long)self + 1244));
        DDX_Control(pDX, 1315, (CWnd*)((long)self + 1360));
        DDX_Control(pDX, 1311, (CWnd*)((long)self + 1476));
        DDX_Control(pDX, 1308, (CWnd*)((long)self + 1592));
        DDX_Control(pDX, 1304, (CWnd*)((long)self + 1708));
        DDX_Control(pDX, 1302, (CWnd*)((long)self + 1824));
        DDX_Control(pDX, 1316, (CWnd*)((long)self + 1940));
        DDX_Control(pDX, 1307, (CWnd*)((long)self + 2056));
        DDX_Text(pDX, 1321, (ATL.br*)((long)self + 2172));
    }

    internal static unsafe AFX_MSGMAP* SeqOfActDefDlg_GetMessageMap(CSeqOfActDefDlg* self)
    {
        return dma();
    }

    internal static unsafe void SeqOfActDefDlg_SetGlobalData(CSeqOfActDefDlg* self, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
    {
        *(int*)((long)self + 152) = (int)pGlobalData;
        *(int*)((long)self + 216) = (int)pHL;
    }

    internal static unsafe void SeqOfActDefDlg_SetEnableEdit(CSeqOfActDefDlg* self, int bEnableEdit)
    {
        *(int*)((long)self + 168) = bEnableEdit;
    }

    internal static unsafe void SeqOfActDefDlg_SetParentPlacement(CSeqOfActDefDlg* self, tagWINDOWPLACEMENT* lpParentWinPlace)
    {
        if (lpParentWinPlace != null)
        {
            // The 44-byte copy fills +172 through +215, ending just before the history-list
            // pointer at +216. With no placement, only the first int of that area is cleared.
            memcpy((void*)((long)self + 172), lpParentWinPlace, 44U);
        }
        else
        {
            *(int*)((long)self + 172) = 0;
        }
    }

    internal static unsafe void SeqOfActDefDlg_LoadSequences(CSeqOfActDefDlg* self)
    {
        nint basePtr = (nint)self;
        // Both model slots, +156 and +160, are cleared before the combo at +1940 (handle +1972)
        // gets message 331 and is refilled by doa.
        dof((jw*)(basePtr + 156), null);
        var ptr = (CSeqOfActDefDlg*)(basePtr + 160);
        dof((jw*)ptr, null);
        SendMessageW(*(int*)(basePtr + 1972), 331U, 0U, 0);
        var ptr2 = (CSeqOfActDefDlg*)(basePtr + 1940);
        doa(self, (CComboBox*)ptr2);
        SendMessageW(*(int*)(basePtr + 1972), 334U, uint.MaxValue, 0);
        var ptr3 = (CSeqOfActDefDlg*)(basePtr + 164);
        // If ebs reports true for the name at +164 and the combo has entries, eno is given index 0
        // and that name slot.
        if (ebs((ATL.ca*)ptr3) && SendMessageW(*(int*)(basePtr + 1972), 326U, 0U, 0) > 0)
        {
            eno((CComboBox*)ptr2, 0, (ATL.br*)ptr3);
        }

        // ebs is evaluated again here, after eno may have changed +164, so both branches can run
        // in one call. The lookup runs only when ebs is now false and dnz returns nonzero.
        if (!ebs((ATL.ca*)ptr3) && dnz(self, (CComboBox*)ptr2, (ATL.br*)ptr3) != 0)
        {
            // The sequence is looked up by display name in the current user book and kept at +156.
            // A non-null result's Clone is stored at +160; a null result leaves +160 null from the
            // earlier clear.
            dof((jw*)(basePtr + 156),
                IpPbxScriptHandling.Book.Current.UserBook.GetWizardActionSequenceByDispName(
                    new string(ecm((ATL.ca*)ptr3))));
            if (doh((jw*)(basePtr + 156)) != null)
            {
                dof((jw*)ptr, doh((jw*)(basePtr + 156)).Clone());
            }
        }

        // The lists are refreshed on every path, through dnr and then dnt.
        SeqOfActDefDlg_RefreshLists(self);
    }

    internal static unsafe void SeqOfActDefDlg_RefreshLists(CSeqOfActDefDlg* self)
    {
        dnr(self);
        dnt(self);
    }

    internal static unsafe int SeqOfActDefDlg_OnUpdateButtonsMessage(CSeqOfActDefDlg* self, uint wParam, int lParam)
    {
        SeqOfActDefDlg_UpdateButtons(self);
        return 1;
    }

    internal static unsafe void SeqOfActDefDlg_UpdateButtons(CSeqOfActDefDlg* self)
    {
        nint basePtr = (nint)self;
        // The list at +408 (handle +440) gets message 390 with wParam -1 before the selection of
        // the list at +536 (handle +568) is read.
        SendMessageW(*(int*)(basePtr + 440), 390U, uint.MaxValue, 0);
        int count = SendMessageW(*(int*)(basePtr + 568), 400U, 0U, 0);
        int maxIndex = default(int);
        int minIndex = default(int);
        if (count > 0)
        {
            int bufferSize;
            // A count above 0x3FFFFFFF would overflow count*4. In that case -1 is passed to ejo
            // instead and becomes the largest unsigned size.
            if ((uint)count <= 1073741823U)
            {
                bufferSize = count << 2;
            }
            else
            {
                bufferSize = -1;
            }

            int* selection = (int*)ejo((uint)bufferSize);
            // The selected indices are copied into the buffer, and the minimum and maximum both
            // start from the first entry.
            SendMessageW(*(int*)(basePtr + 568), 401U, (uint)count, selection);
            maxIndex = *selection;
            minIndex = maxIndex;
            int index = 0;
            if (0 < count)
            {
                // For example, a selection of {5, 2, 7} gives minIndex 2 and maxIndex 7. Message
                // 409 is also sent for each index.
                do
                {
                    int item = *(int*)(index * 4 + (nint)selection);
                    int value;
                    if (minIndex <= item)
                    {
                        value = minIndex;
                    }
                    else
                    {
                        value = item;
                    }

                    minIndex = value;
                    int value2;
                    if (maxIndex >= item)
                    {
                        value2 = maxIndex;
                    }
                    else
                    {
                        value2 = item;
                    }

                    maxIndex = value2;
                    SendMessageW(*(int*)(basePtr + 568), 409U, (uint)item, 0);
                    index = index + 1;
                }
                while (index < count);
            }

            delete((void*)selection);
        }

        // The control at +1476 is disabled on every call. The one at +1128 is enabled only when
        // exactly one item is selected.
        efp((CWnd*)(basePtr + 1476), 0);
        if (count != 1)
        {
            efp((CWnd*)(basePtr + 1128), 0);
        }
        else
        {
            efp((CWnd*)(basePtr + 1128), 1);
        }

        // With a selection, dny gets 0, plus 1 when the first item is selected and 2 when the last
        // item (the count from message 395, minus 1) is selected; +1012 is enabled. With no
        // selection, dny gets 3 and +1012 is disabled.
        if (count > 0)
        {
            dny(self, 0U);
            if (minIndex == 0)
            {
                dny(self, 1U);
            }

            var hwnd = *(int*)(basePtr + 568);
            if (maxIndex == SendMessageW(hwnd, 395U, 0U, 0) - 1)
            {
                dny(self, 2U);
            }

            efp((CWnd*)(basePtr + 1012), 1);
        }
        else
        {
            dny(self, 3U);
            efp((CWnd*)(basePtr + 1012), 0);
        }

        dmj(self, 0);
        efo((CWnd*)self, 0);
    }

    internal static unsafe void SeqOfActDefDlg_OnDeleteAction(CSeqOfActDefDlg* self)
    {
        *(int*)((long)self + 224) = 1;
        int count = SendMessageW(*(int*)((long)self + 568), 400U, 0U, 0);
        if (count > 0)
        {
            int bufferSize;
            if ((uint)count <= 1073741823U)
            {
                bufferSize = count << 2;
            }
            else
            {
                bufferSize = -1;
            }

            var selection = (int*)ejo((uint)bufferSize);
            SendMessageW(*(int*)((long)self + 568), 401U, (uint)count, selection);
            var minIndex = *selection;
            // Entries are processed from last to first. When the indices are in ascending order,
            // removing one item then leaves the positions of the entries still to be removed
            // unchanged.
            var index = count - 1;
            if (index >= 0)
            {
                do
                {
                    // The model sequence at +156 may be null, in which case only the list item is
                    // removed. The cast throws if ActionInvocations is not a List of
                    // ActionInvocation.
                    if ((object)doh((jw*)((long)self + 156)) != null)
                    {
                        int item = *(int*)(index * 4 + (nint)selection);
                        // Indices at or past the model's count are skipped in the model but are
                        // still removed from the list.
                        if (item <
                            ((global::System.Collections.Generic.List<IpPbx.Script.Model.Components.ActionInvocation>)
                                doh((jw*)((long)self + 156)).ActionInvocations).Count)
                        {
                            ((global::System.Collections.Generic.List<IpPbx.Script.Model.Components.ActionInvocation>)
                                doh((jw*)((long)self + 156)).ActionInvocations).RemoveAt(item);
                        }
                    }

                    SendMessageW(*(int*)((long)self + 568), 386U, (uint)(*(int*)(index * 4 + (nint)selection)), 0);
                    var removed = *(int*)(index * 4 + (nint)selection);
                    int value;
                    if (minIndex <= removed)
                    {
                        value = minIndex;
                    }
                    else
                    {
                        value = removed;
                    }

                    minIndex = value;
                    index--;
                }
                while (index >= 0);
            }

            // The selection moves to the item before the first removed one. For example, removing
            // 3 and 4 selects 2, while removing 0 keeps 0.
            if (minIndex > 0)
            {
                minIndex--;
            }

            // csm and csk on the list at +536 run only if items remain.
            if (SendMessageW(*(int*)((long)self + 568), 395U, 0U, 0) > 0)
            {
                var ptr2 = (CSeqOfActDefDlg*)((long)self + 536);
                csm((CBmpList*)ptr2, minIndex, 1);
                csk((CBmpList*)ptr2, minIndex, 1);
            }

            // Buttons are updated and focus returns to the list before the index buffer is freed.
            SeqOfActDefDlg_UpdateButtons(self);
            efg((CWnd*)((long)self + 536));
            delete((void*)selection);
        }
    }

    internal static unsafe void SeqOfActDefDlg_OnNewAction(CSeqOfActDefDlg* self)
    {
        // The button handler and the double-click handler both call dmt with true and 0.
        dmt(self, true, 0);
    }

    internal static unsafe void SeqOfActDefDlg_OnCancel(CSeqOfActDefDlg* self)
    {
        eqc((CDialog*)self, 2);
    }

    internal static unsafe void SeqOfActDefDlg_OnNewActionDblClick(CSeqOfActDefDlg* self)
    {
        dmt(self, true, 0);
    }

    internal static unsafe void SeqOfActDefDlg_OnActionListSetFocus(CSeqOfActDefDlg* self)
    {
        nint basePtr = (nint)self;
        // The style of the control at +1128 (handle +1160) is read with index -16. It is masked
        // with 65534, which keeps bits 1 to 15, given bit 0, and sent back with message 244 and
        // lParam 1.
        var style = (uint)(GetWindowLongW(*(int*)(basePtr + 1160), -16) & 65534 | 1);
        SendMessageW(*(int*)(basePtr + 1160), 244U, style, 1);
        SeqOfActDefDlg_UpdateButtons(self);
    }

    internal static unsafe void SeqOfActDefDlg_OnActionListKillFocus(CSeqOfActDefDlg* self)
    {
        nint basePtr = (nint)self;
        // Losing focus sends the same style with bit 0 cleared, undoing the set-focus handler.
        var style = (uint)(GetWindowLongW(*(int*)(basePtr + 1160), -16) & 65534);
        SendMessageW(*(int*)(basePtr + 1160), 244U, style, 1);
    }

    internal static unsafe void SeqOfActDefDlg_OnSequenceSelChange(CSeqOfActDefDlg* self)
    {
        nint basePtr = (nint)self;
        // With no combo selection (-1), only dmj runs. Otherwise the action list gets message 389
        // with 0 and -1, and +1012 and +1128 are disabled. dny also gets 3, the same state
        // UpdateButtons sets for an empty selection.
        if (SendMessageW(*(int*)(basePtr + 1972), 327U, 0U, 0) == -1)
        {
            dmj(self, 0);
        }
        else
        {
            SendMessageW(*(int*)(basePtr + 568), 389U, 0U, -1);
            efp((CWnd*)(basePtr + 1012), 0);
            efp((CWnd*)(basePtr + 1128), 0);
            dny(self, 3U);
            dmj(self, 0);
        }
    }

    internal static unsafe void SeqOfActDefDlg_OnIgnore(CSeqOfActDefDlg* self)
    {
    }
}
