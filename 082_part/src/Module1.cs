internal partial class Module1
{
    /// <summary>
    /// Runs the RC4 keystream over len bytes and XORs each keystream byte with the matching input
    /// byte into outdata. The key struct holds i at offset 0, j at offset 4 and a 256-entry uint
    /// permutation from offset 8. Each step swaps two entries in place, and the final i and j are
    /// written back, so a later call continues the same keystream. Each input byte is read before
    /// its output byte is written, so indata and outdata may point to the same buffer.
    /// </summary>
    internal static unsafe void qpg(CCryptRC4* a, rc4_key_st* key, uint len, byte* indata, byte* outdata)
    {
        uint x = *(uint*)key;
        uint y = *(uint*)((byte*)key + 4);
        uint* state = (uint*)((byte*)key + 8);
        uint tx;
        uint ty;
        // The main loop is unrolled to eight bytes per pass, and the leftover len & 7 bytes are
        // handled below. For example, len = 19 gives 2 passes (16 bytes) and 3 leftover bytes.
        int blocks = (int)(len >> 3);
        if (blocks > 0)
        {
            do
            {
                // This is one full keystream step: advance i, add S[i] into j, swap S[i] and S[j],
                // then use S[(S[i] + S[j]) & 255] as the key byte. The & 255 masks keep every
                // index inside the 256-entry table.
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                x = (x + 1u & 255u);
                tx = state[x];
                y = (y + tx & 255u);
                ty = state[y];
                state[x] = ty;
                state[y] = tx;
                *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                outdata++;
                indata++;
                blocks--;
            }
            while (blocks != 0);
        }
        // At most 7 bytes remain here. One byte is processed first, and the six-step body below
        // then handles up to 6 more in a single pass, breaking as soon as the count reaches zero.
        // For example, with 3 left, the first step leaves 2, and the loop breaks after two more
        // steps.
        int remaining = (int)len & 7;
        if (remaining > 0)
        {
            x = (x + 1u & 255u);
            tx = state[x];
            y = (y + tx & 255u);
            ty = state[y];
            state[x] = ty;
            state[y] = tx;
            *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
            outdata++;
            indata++;
            remaining--;
            if (remaining > 0)
            {
                do
                {
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                    if (remaining == 0)
                    {
                        break;
                    }
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                    if (remaining == 0)
                    {
                        break;
                    }
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                    if (remaining == 0)
                    {
                        break;
                    }
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                    if (remaining == 0)
                    {
                        break;
                    }
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                    if (remaining == 0)
                    {
                        break;
                    }
                    x = (x + 1u & 255u);
                    tx = state[x];
                    y = (y + tx & 255u);
                    ty = state[y];
                    state[x] = ty;
                    state[y] = tx;
                    *outdata = (byte)(state[ty + tx & 255u] ^ *indata);
                    outdata++;
                    indata++;
                    remaining--;
                }
                while (remaining != 0);
            }
        }
        *(uint*)key = x;
        *(uint*)((byte*)key + 4) = y;
    }

    internal static unsafe std.ry* qph(std.ry* a, std.ry* _Right)
    {
        // Assigning a value to itself does nothing. Otherwise a is reset through qet(a, true, 0)
        // before qqk takes over _Right's contents, and the order matters because qqk overwrites
        // a's buffer fields.
        if (a != _Right)
        {
            qet(a, true, 0u);
            qqk(a, _Right);
        }
        return a;
    }

    internal static unsafe std.kq* qpl(std.kq* a, std.kq* _Right)
    {
        // This follows the same self-assignment guard as qph, with qlc resetting a before qju
        // moves _Right into it.
        if (a != _Right)
        {
            qlc(a, true, 0u);
            qju(a, _Right);
        }
        return a;
    }

    internal static unsafe bool qpr(std.vw* a, std.vw* _Right)
    {
        qqp(a, _Right);
        // After qqp is called on both operands, the two 32-bit words at offset 8 are compared as
        // unsigned values.
        return *(uint*)((byte*)a + 8) < *(uint*)((byte*)_Right + 8);
    }

    internal static unsafe bool qpu(std.vy* a, std.vy* _Right)
    {
        qra(a, _Right);
        return *(uint*)((byte*)a + 8) < *(uint*)((byte*)_Right + 8);
    }

    internal static unsafe bool qpz(std.vw* a, std.vw* _Right)
    {
        qqp(a, _Right);
        return *(int*)((byte*)a + 8) == *(int*)((byte*)_Right + 8);
    }

    internal static unsafe bool qqa(std.vy* a, std.vy* _Right)
    {
        qra(a, _Right);
        // Equality compares the same offset-8 word that qpr and qqq use for ordering.
        return *(int*)((byte*)a + 8) == *(int*)((byte*)_Right + 8);
    }

    internal static unsafe sbyte* qqb(std.vv* a)
    {
        return qpp((std.vw*)a);
    }

    internal static unsafe char* qqd(std.vx* a)
    {
        return qps((std.vy*)a);
    }

    internal static unsafe bool qqf(std.vk* _Left, std.vk* _Right)
    {
        return true;
    }

    internal static unsafe bool qqg(std.vn* _Left, std.vn* _Right)
    {
        return true;
    }

    internal static unsafe bool qqh(std.vn* _Left, std.vn* _Right)
    {
        return false;
    }

    internal static unsafe void qqi(std.vm* a, std.vn* other)
    {
    }

    internal static unsafe std.ry* qqj(std.ry* _Arg)
    {
        return _Arg;
    }

    internal static unsafe void qqk(std.ry* a, std.ry* _Right)
    {
        // A capacity below 16 means the text sits in the 16-byte inline buffer at offset 4, so the
        // bytes are copied directly. The count is size + 1 so the terminator comes along, for
        // example 6 bytes for a size of 5.
        if (*(uint*)((byte*)_Right + 24) < 16u)
        {
            uint count = (uint)(*(int*)((byte*)_Right + 20) + 1);
            if (count != 0u)
            {
                memmove((byte*)a + 4, (byte*)_Right + 4, count);
            }
        }
        else
        {
            // With a larger capacity, offset 4 holds a heap pointer. Only that pointer word is
            // copied, and the source's copy is then zeroed so the buffer has a single owner.
            sbyte** target = (sbyte**)((byte*)a + 4);
            sbyte** placement = target;
            bool constructed = false;
            try
            {
                if (target == null)
                {
                    constructed = true;
                }
                else
                {
                    *(int*)target = *(int*)((byte*)_Right + 4);
                    constructed = true;
                }
            }
            finally
            {
                if (!constructed)
                {
                    delete((void*)placement, (void*)target);
                }
            }
            *(int*)((byte*)_Right + 4) = 0;
        }
        *(int*)((byte*)a + 20) = *(int*)((byte*)_Right + 20);
        *(int*)((byte*)a + 24) = *(int*)((byte*)_Right + 24);
        qet(_Right, false, 0u);
    }

    internal static unsafe bool qql(std.vb* _Left, std.vb* _Right)
    {
        return true;
    }

    internal static unsafe bool qqm(std.ve* _Left, std.ve* _Right)
    {
        return true;
    }

    internal static unsafe bool qqn(std.ve* _Left, std.ve* _Right)
    {
        return false;
    }

    internal static unsafe void qqo(std.vd* a, std.ve* other)
    {
    }

    internal static unsafe int qqq(std.vw* a, std.vw* _Right)
    {
        qqp(a, _Right);
        // The result is the signed difference of the offset-8 words, so it is negative, zero or
        // positive in the same order as qpr and qpz.
        return *(int*)((byte*)a + 8) - *(int*)((byte*)_Right + 8);
    }

    internal static unsafe std.vv* qqv(std.vv* a, int _Off)
    {
        qqu((std.vw*)a, _Off);
        return a;
    }

    internal static unsafe std.vz* qfx(std.vz* a)
    {
        *(int*)a = 0;
        *(int*)((byte*)a + 4) = 0;
        return a;
    }

    internal static unsafe void qqx(std.vv* a)
    {
    }

    internal static unsafe sbyte* qqz(std.ry* a)
    {
        // The capacity word at offset 24 selects the storage: below 16, the characters are inline
        // at offset 4; otherwise offset 4 holds a 32-bit pointer to them.
        if (*(uint*)((byte*)a + 24) < 16u)
        {
            return (sbyte*)((byte*)a + 4);
        }
        return (sbyte*)*(int*)((byte*)a + 4);
    }

    internal static unsafe int qrb(std.vy* a, std.vy* _Right)
    {
        qra(a, _Right);
        // Subtraction binds tighter than >>, so the byte distance is halved into a count of 2-byte
        // chars. For example, 10 - 4 = 6 gives 3, and -6 gives -3.
        return *(int*)((byte*)a + 8) - *(int*)((byte*)_Right + 8) >> 1;
    }

    internal static unsafe char* wmemset(char* _S, char _C, uint _N)
    {
        char* ptr = _S;
        // Writes _N copies of _C and returns the original start. When _N is 0, nothing is written.
        for (; _N > 0u; _N -= 1u)
        {
            *ptr = _C;
            ptr++;
        }
        return _S;
    }

    internal static unsafe char* qlf(char* _First, uint _Count, char _Ch)
    {
        uint remaining = _Count;
        char* ptr = _First;
        for (; remaining > 0u; remaining -= 1u)
        {
            *ptr = _Ch;
            ptr++;
        }
        return _First;
    }

    /// <summary>
    /// Fills _Count wide chars from index _Off with _Ch. The caller must keep _Off + _Count inside
    /// the buffer, because nothing here checks the length.
    /// </summary>
    internal static unsafe void qrd(std.kq* a, uint _Off, uint _Count, char _Ch)
    {
        if (_Count == 1u)
        {
            // For wide strings the inline limit is 8 chars, which fits the same 16 bytes as the
            // narrow case. From capacity 8 upward, offset 4 holds a pointer instead.
            char* buffer = (*(uint*)((byte*)a + 24) >= 8u) ? (char*)*(int*)((byte*)a + 4) : (char*)((byte*)a + 4);
            *(buffer + _Off) = _Ch;
            return;
        }
        char* start = (*(uint*)((byte*)a + 24) >= 8u) ? (char*)*(int*)((byte*)a + 4) : (char*)((byte*)a + 4);
        uint remaining = _Count;
        char* ptr = start + _Off;
        for (; remaining > 0u; remaining -= 1u)
        {
            *ptr = _Ch;
            ptr++;
        }
    }

    internal static unsafe std.vx* qrg(std.vx* a, int _Off)
    {
        qrf((std.vy*)a, _Off);
        return a;
    }

    internal static unsafe std._Iterator_base12* qcf(std._Iterator_base12* a)
    {
        *(int*)a = 0;
        *(int*)((byte*)a + 4) = 0;
        return a;
    }

    internal static unsafe std.wa* qfz(std.wa* a)
    {
        *(int*)a = 0;
        *(int*)((byte*)a + 4) = 0;
        return a;
    }

    internal static unsafe void qri(std.vx* a)
    {
    }

    internal static unsafe void qsb(CMP3ToWAVConverter* a, ATL.dh* strInputFileName)
    {
        // The input name is stored in the string at offset 40 and the output name (qsc) at offset
        // 44, both through ucs.
        ucs((ATL.dh*)((byte*)a + 40), strInputFileName);
    }

    internal static unsafe void qsc(CMP3ToWAVConverter* a, ATL.dh* strOutputFileName)
    {
        ucs((ATL.dh*)((byte*)a + 44), strOutputFileName);
    }

    /// <summary>
    /// Sets the first two words to 0, the words at 16 and 20 to -1, and the word at 24 to 0. The
    /// words at 8 and 12 keep whatever they held.
    /// </summary>
    internal static unsafe void qsh(BlockOutput* a)
    {
        *(int*)a = 0;
        *(int*)((byte*)a + 4) = 0;
        *(int*)((byte*)a + 16) = -1;
        *(int*)((byte*)a + 20) = -1;
        *(int*)((byte*)a + 24) = 0;
    }

    internal static unsafe CRuntimeClass* qsr()
    {
        return vtx();
    }

    internal static unsafe void qsu()
    {
        AfxClassInit(qss());
    }

    /// <summary>
    /// Reads an object of the qss() runtime class from the archive and stores it in *pOb. ar is
    /// returned so extraction calls can be chained.
    /// </summary>
    internal static unsafe CArchive* odb(CArchive* ar, CSEctrl** pOb)
    {
        *pOb = (CSEctrl*)vtw(ar, qss());
        return ar;
    }

    internal static unsafe void* qsy(CSequence* a, uint flags)
    {
        // The cleanup in vtu always runs, and bit 0 of flags decides whether the object's memory
        // is also freed.
        vtu(a);
        if ((flags & 1u) != 0u)
        {
            delete((void*)a);
        }
        return (void*)a;
    }

    /// <summary>
    /// The block id is kept at offset 32 and also pushed into the managed block behind the handle
    /// at offset 36, when one exists.
    /// </summary>
    internal static unsafe void qtd(CSEctrl* a, int blockId)
    {
        *(int*)((byte*)a + 32) = blockId;
        no* blockHandle = (no*)((byte*)a + 36);
        if ((object)psu(blockHandle) != null)
        {
            psu(blockHandle).Id = blockId;
        }
    }

    internal static unsafe int qte(CSEctrl* a)
    {
        // Offset 44 caches the output count, where a negative value means it has not been computed
        // yet. The first call reads the block type's OutputList count and stores it, so later
        // calls return it directly.
        int result = *(int*)((byte*)a + 44);
        if (result >= 0)
        {
            return result;
        }
        result = ((System.Collections.Generic.List<IpPbx.Script.Model.Components.GseBlocks.Output>)psu((no*)((byte*)a + 36)).BlockType.OutputList).Count;
        *(int*)((byte*)a + 44) = result;
        return result;
    }

    internal static unsafe int qtg(CSEctrl* a)
    {
        int visibleCount = 0;
        // An output counts only when qtq reports it visible and qtu reports it unlocked. This is
        // the same test qtz and qua use, so their indices agree.
        for (int i = 0; i < qte(a); i++)
        {
            if (qtq(a, i) != 0 && qtu(a, i) == 0)
            {
                visibleCount++;
            }
        }
        return visibleCount;
    }

    internal static unsafe CSize* qth(CSize* a, int nOutputs, int bShowType)
    {
        // Height is 20 base, plus a 4-pixel margin when there are outputs, plus 16 per output,
        // plus 14 when the type is shown. For example, 3 outputs with the type shown give 4 + 48 +
        // 14 + 20 = 86. Width comes from the static ipt.
        int outputMargin = (nOutputs <= 0) ? 0 : 4;
        int typeHeight = (bShowType == 1) ? 14 : 0;
        *(int*)a = ipt;
        *(int*)((byte*)a + 4) = outputMargin + (nOutputs * 16 + typeHeight) + 20;
        return a;
    }

    internal static unsafe int qti(CSEctrl* a, int nOutput)
    {
        // Every per-output accessor below follows the same lookup. The current book's edit block
        // for the id at offset 32 is tried first, then phe on the handle at offset 36, and a
        // default is returned when both are null. nOutput is not range-checked here.
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return -1;
            }
        }
        return editBlock.Outputs[nOutput].DestinationBlockId;
    }

    internal static unsafe void qtj(CSEctrl* a, int nOutput, int nWith)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return;
            }
        }
        editBlock.Outputs[nOutput].DestinationBlockId = nWith;
    }

    internal static unsafe void qto(CSEctrl* a, int nOutput, int nImage)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return;
            }
        }
        editBlock.Outputs[nOutput].AutoLinkImage = nImage;
    }

    internal static unsafe int qtp(CSEctrl* a, int nOutput)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return -1;
            }
        }
        return editBlock.Outputs[nOutput].AutoLinkImage;
    }

    internal static unsafe int qtq(CSEctrl* a, int nOutput)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return 0;
            }
        }
        // A missing block reads as not visible, so such outputs drop out of the visible counts.
        return editBlock.Outputs[nOutput].Visible ? 1 : 0;
    }

    internal static unsafe void qtr(CSEctrl* a, int nOutput, int value)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return;
            }
        }
        // Only a value of exactly 1 sets Visible, and any other value, including 2, clears it.
        editBlock.Outputs[nOutput].Visible = (value == 1);
    }

    internal static unsafe int qts(CSEctrl* a, int nOutput)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return 0;
            }
        }
        return editBlock.Outputs[nOutput].Used ? 1 : 0;
    }

    internal static unsafe void qtt(CSEctrl* a, int nOutput, int value)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return;
            }
        }
        // As with qtr, only 1 means true.
        editBlock.Outputs[nOutput].Used = (value == 1);
    }

    internal static unsafe int qtu(CSEctrl* a, int nOutput)
    {
        IpPbx.Script.Model.Components.GseBlocks.Block editBlock = IpPbxScriptHandling.Book.Current.GetEditBlock(*(int*)((byte*)a + 32));
        if ((object)editBlock == null)
        {
            editBlock = phe((no*)((byte*)a + 36));
            if ((object)editBlock == null)
            {
                return 0;
            }
        }
        // Locking is decided by the output against the block's current Params, so it can change
        // when parameters change.
        return editBlock.Outputs[nOutput].IsLocked(editBlock.Params) ? 1 : 0;
    }

    internal static unsafe void qtv(CSEctrl* a, int nOutput, int value)
    {
    }

    internal static unsafe int qtz(CSEctrl* a, int nOutput)
    {
        // Maps the nOutput-th visible output back to its raw index. For example, if raw outputs 0
        // and 2 are hidden or locked and 1 and 3 are shown, nOutput = 1 returns 3. When there is
        // no such visible output, the result is 0, which looks the same as raw index 0.
        int visibleIndex = -1;
        for (int i = 0; i < qte(a); i++)
        {
            if (qtq(a, i) != 0 && qtu(a, i) == 0)
            {
                visibleIndex++;
                if (nOutput == visibleIndex)
                {
                    return i;
                }
            }
        }
        return 0;
    }

    internal static unsafe int qua(CSEctrl* a, int nOutput)
    {
        int visibleIndex = -1;
        // This is the inverse of qtz. It counts shown outputs in 0..nOutput inclusive, minus one,
        // so with the example above raw index 3 gives 1. A hidden nOutput yields the visible index
        // of the last shown output before it, or -1 when there is none.
        for (int i = 0; i <= nOutput; i++)
        {
            if (qtq(a, i) != 0 && qtu(a, i) == 0)
            {
                visibleIndex++;
            }
        }
        return visibleIndex;
    }

    internal static unsafe int qub(CSEctrl* a)
    {
        int visibleCount = qtg(a);
        int outputMargin = (visibleCount <= 0) ? 0 : 4;
        int typeHeight = (ipj == 1) ? 14 : 0;
        // Like qth, but it uses only the visible outputs, the static ipj for the type row and a
        // base of 26. For example, 2 visible outputs with ipj = 1 give 4 + 32 + 14 + 26 = 76.
        return outputMargin + (visibleCount * 16 + typeHeight) + 26;
    }

    internal static unsafe int quc(CSEctrl* a)
    {
        return quu(a);
    }

    internal static unsafe int qud(CSEctrl* a, int nNumber)
    {
        // Places an output 35 pixels plus 16 per visible index below the top edge at offset 16.
        int position = qua(a, nNumber) * 16 + 35;
        int top = *(int*)((byte*)a + 16);
        position = top + position;
        // The absolute position is snapped to the nearest multiple of 16: a remainder above 8
        // rounds up and one of 8 or less rounds down. For example, top 10 and visible index 1 give
        // 61, which rounds up to 64, so 54 is returned relative to the top.
        int offset = position % 16;
        if (offset != 0)
        {
            if (offset > 8)
            {
                position = 16 - offset + position;
            }
            else
            {
                position = position - offset;
            }
        }
        return position - top;
    }

    internal static unsafe void qui(CSEctrl* a, IpPbx.Script.Model.Components.GseBlocks.Block block)
    {
        quz((no*)((byte*)a + 36), block);
    }

    internal static unsafe void quk(CSEctrl* a, int blockId)
    {
        // Looks the block up by id in the current script and hands it to quj.
        quj(a, IpPbxScriptHandling.Book.Current.GetCurrentGseScript().GetBlock(blockId));
    }

    internal static unsafe int quo(CSEctrl* a, long int64Version)
    {
        return 0;
    }

    internal static unsafe void qup(CSEctrl* a, int nTypeID, int outcount, int* nSkipFrom, int* nSkipHow)
    {
        *nSkipFrom = -1;
        *nSkipHow = 0;
        if (nTypeID == 7)
        {
            if (outcount == 3)
            {
                *nSkipFrom = 2;
                *nSkipHow = 2;
            }
        }
        else if (nTypeID == 5)
        {
            if (outcount == 3)
            {
                *nSkipFrom = 2;
                *nSkipHow = 4;
            }
            else if (outcount == 4)
            {
                *nSkipFrom = 3;
                *nSkipHow = 3;
            }
            else if (outcount == 6)
            {
                *nSkipFrom = 3;
                *nSkipHow = 1;
            }
        }
        else if (nTypeID == 17)
        {
            if (outcount == 3)
            {
                *nSkipFrom = 2;
                *nSkipHow = 2;
            }
            else if (outcount == 4)
            {
                *nSkipFrom = 3;
                *nSkipHow = 1;
            }
        }
        else if (nTypeID == 9)
        {
            if (outcount == 5)
            {
                *nSkipFrom = 4;
                *nSkipHow = 2;
            }
        }
        else if (nTypeID == 10)
        {
            if (outcount == 3)
            {
                *nSkipFrom = 2;
                *nSkipHow = 2;
            }
        }
        else if (nTypeID == 19 && outcount == 3)
        {
            *nSkipFrom = 2;
            *nSkipHow = 1;
        }
    }

    internal static unsafe int qut(CSEctrl* a, int nOutput)
    {
        // An AutoLinkImage of -1 means there is no per-output override, so the block type's
        // default Image for that output is used instead. Because qtp also returns -1 when no block
        // is found, that case falls back to the default too.
        int image = qtp(a, nOutput);
        if (image == -1)
        {
            image = ((System.Collections.Generic.List<IpPbx.Script.Model.Components.GseBlocks.Output>)psu((no*)((byte*)a + 36)).BlockType.OutputList)[nOutput].Image;
        }
        return image;
    }

    internal static unsafe int quu(CSEctrl* a)
    {
        // The block type's flags are reported as 1 or 0 for callers that work with int flags, and
        // quv and quw do the same.
        return psu((no*)((byte*)a + 36)).BlockType.HasInput ? 1 : 0;
    }

    internal static unsafe int quv(CSEctrl* a)
    {
        return psu((no*)((byte*)a + 36)).BlockType.HasDisconnect ? 1 : 0;
    }

    internal static unsafe int quw(CSEctrl* a)
    {
        return psu((no*)((byte*)a + 36)).BlockType.HasParameters ? 1 : 0;
    }
}
