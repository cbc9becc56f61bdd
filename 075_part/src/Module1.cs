internal unsafe partial class Module1
{
	/// <summary>
	/// Sets up a fresh record in place: the four ints at offsets 0, 4, 8 and 12 become zero and the
	/// ints at 16 and 20 become 1. It returns the same pointer, so a call can be chained straight
	/// after allocation.
	/// </summary>
	internal static CStdRedirections *ConstructStdRedirections(CStdRedirections *redirections)
	{
		*(int *)redirections = default;
		*(int *)((nint)redirections + 4) = default;
		*(int *)((nint)redirections + 8) = default;
		*(int *)((nint)redirections + 12) = default;
		*(int *)((nint)redirections + 16) = 1;
		*(int *)((nint)redirections + 20) = 1;
		return redirections;
	}

	/// <summary>
	/// All teardown is handed to cma. InitStdRedirections also calls cma before it writes anything.
	/// </summary>
	internal static void DestructStdRedirections(CStdRedirections *redirections)
	{
		cma(redirections);
	}

	/// <summary>
	/// Calls cma first, then stores the global-data pointer as a 32-bit int at offset 0. It passes
	/// the first int of the global data to coi and zeroes offset 8. It returns 1 on every path, so
	/// callers cannot detect a failure here.
	/// </summary>
	internal static int InitStdRedirections(CStdRedirections *redirections, GlobalDataCtx *pGlobalData)
	{
		cma(redirections);
		*(int *)((nint)redirections + default(nint)) = (int)pGlobalData;
		coi(*(int *)((nint)pGlobalData + default(nint)));
		*(int *)((nint)redirections + 8) = default;
		return 1;
	}

	/// <summary>
	/// Like every Copy* method in this class, it casts both pointers to CMObject, lets ejg do the
	/// work, and returns target so the call can be used as an expression.
	/// </summary>
	internal static SConfigStore.SPhoneClient.CMPhoneClientFacade *CopyPhoneClientFacade(SConfigStore.SPhoneClient.CMPhoneClientFacade *target, SConfigStore.SPhoneClient.CMPhoneClientFacade *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	internal static SConfigStore.SFiles.CMFilesFacade *CopyFilesFacade(SConfigStore.SFiles.CMFilesFacade *target, SConfigStore.SFiles.CMFilesFacade *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	internal static SConfigStore.SFiles.CMFileListPrimaryCollection *CopyFileListPrimaryCollection(SConfigStore.SFiles.CMFileListPrimaryCollection *target, SConfigStore.SFiles.CMFileListPrimaryCollection *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	internal static SConfigStore.SFiles.CMFileListEntry *CopyFileListEntry(SConfigStore.SFiles.CMFileListEntry *target, SConfigStore.SFiles.CMFileListEntry *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	/// <summary>
	/// Returns a new zero-terminated copy of the string, or null if ejo gives nothing back. The
	/// byte size is (length + 1) * 2. For example, length 5 gives 6 chars, so 12 bytes are
	/// requested; 10 bytes are copied and a zero short is written at byte 10. A char count above
	/// int.MaxValue turns size into -1, which becomes 0xFFFFFFFF as an unsigned request.
	/// </summary>
	internal static char *DuplicateHistoryString(CHistory *history, ATL.br *strHistoryString)
	{
		char *buffer;
		uint byteCount;
		int charCount;
		int length = ecr((ATL.ca *)strHistoryString);
		charCount = length + 1;
		int size;
		if ((uint)charCount <= 2147483647U)
			size = charCount << 1;
		else
			size = -1;
		buffer = (char *)ejo((uint)size);
		if (buffer != null)
		{
			byteCount = (uint)(length * 2);
			memcpy_s((void *)buffer, byteCount, (void *)ecp((ATL.ca *)strHistoryString), byteCount);
			*(short *)((int)byteCount + (nint)buffer) = default;
		}

		return buffer;
	}

	/// <summary>
	/// Takes the head element from the list with eji and passes it to ebp only when it is non-null.
	/// It returns 1 even when the list was empty.
	/// </summary>
	internal static int RemoveHeadHistoryString(CHistory *history)
	{
		char *text = (char *)eji((CDynamicList *)history);
		if (text != null)
			ebp((void *)text);
		return 1;
	}

	internal static CHistoryList *ConstructHistoryList(CHistoryList *list)
	{
		ejq((CDynamicList *)list);
		return list;
	}

	/// <summary>
	/// Returns ejk's result unchanged, so any failure signal comes from that call.
	/// </summary>
	internal static int AddHistory(CHistoryList *list, CHistory *pHistory)
	{
		return ejk((CDynamicList *)list, (void *)pHistory);
	}

	internal static CHistory *GetHeadHistory(CHistoryList *list)
	{
		return (CHistory *)ejj((CDynamicList *)list);
	}

	/// <summary>
	/// A non-null head entry is passed to cnk and then freed with delete, so the list owns its
	/// CHistory objects. It returns 1 whether or not anything was removed.
	/// </summary>
	internal static int RemoveHeadHistory(CHistoryList *list)
	{
		CHistory *history = (CHistory *)eji((CDynamicList *)list);
		if (history != null)
		{
			cnk(history);
			delete((void *)history);
		}

		return 1;
	}

	internal static SConfigStore.SPhoneClient.CMPhoneClientViewEntry *CopyPhoneClientViewEntry(SConfigStore.SPhoneClient.CMPhoneClientViewEntry *target, SConfigStore.SPhoneClient.CMPhoneClientViewEntry *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	internal static SConfigStore.SPhoneClient.CMUserNumberMappingViewEntry *CopyUserNumberMappingViewEntry(SConfigStore.SPhoneClient.CMUserNumberMappingViewEntry *target, SConfigStore.SPhoneClient.CMUserNumberMappingViewEntry *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	internal static SConfigStore.SPhoneClient.CMUserNumberMappingViewPrimaryCollection *CopyUserNumberMappingViewPrimaryCollection(SConfigStore.SPhoneClient.CMUserNumberMappingViewPrimaryCollection *target, SConfigStore.SPhoneClient.CMUserNumberMappingViewPrimaryCollection *source)
	{
		ejg((CMObject *)target, (CMObject *)source);
		return target;
	}

	/// <summary>
	/// Compares first with the character data of second as returned by ecm.
	/// </summary>
	internal static int CompareAscending(void *first, void *second)
	{
		return ecb((ATL.br *)first, ecm((ATL.ca *)second));
	}

	/// <summary>
	/// Negates the ascending comparison so a sort runs in reverse. For example, a result of -1 from
	/// ecb becomes 1.
	/// </summary>
	internal static int CompareDescending(void *first, void *second)
	{
		return -(int)ecb((ATL.br *)first, ecm((ATL.ca *)second));
	}

	/// <summary>
	/// The current count at offset 8 is used as the target index, so the element is placed at the
	/// end. With 3 elements, the new one lands at index 3 and 3 is returned.
	/// </summary>
	internal static int StringArrayAdd(CStringArray *array, ATL.br *newElement)
	{
		int index = *(int *)((nint)array + 8);
		elw(array, index, newElement);
		return index;
	}

	internal static void StringArrayRemoveAll(CStringArray *array)
	{
		ems(array, 0, -1);
	}

	/// <summary>
	/// Has no body, so destroying through it releases nothing.
	/// </summary>
	internal static void DestructObject(CObject *obj)
	{
	}

	/// <summary>
	/// Valid indexes run from 0 up to count - 1, with the count read from offset 8. The data
	/// pointer sits at offset 4 and elements are 4 bytes apart, so index 2 maps to data + 8. An
	/// index outside that range goes to AfxThrowInvalidArgException.
	/// </summary>
	internal static ATL.br *StringArrayElementAt(CStringArray *array, int nIndex)
	{
		if (nIndex >= 0 && nIndex < *(int *)((nint)array + 8))
			return (ATL.br *)(nIndex * 4 + *(int *)((nint)array + 4));
		AfxThrowInvalidArgException();
		return null;
	}

	/// <summary>
	/// Reads the first int of pGlobalData, so pGlobalData must not be null.
	/// </summary>
	internal static int GetPhoneFromAddressBook(GlobalDataCtx *pGlobalData, ATL.br *szNumber, CDialog *pOwner)
	{
		return GetPhoneFromAddressBookEx(*(int *)pGlobalData, szNumber, pOwner);
	}

	/// <summary>
	/// An empty string skips wcslen and passes length 0. cid always gets an explicit length.
	/// </summary>
	internal static std.dl *AssignWideString(std.dl *target, char *_Ptr)
	{
		uint length =
			*(ushort *)_Ptr == 0
			? 0
			: wcslen(_Ptr);
		return cid(target, _Ptr, length);
	}

	/// <summary>
	/// The vector fields are the first element at offset 4, the end of used data at 8 and the end
	/// of capacity at 12. If _Val points inside the vector's own storage, its offset is saved
	/// before cow may grow the buffer. The source is then recomputed from the new first pointer, so
	/// the copied byte is still correct after a reallocation.
	/// </summary>
	internal static void ByteVectorPushBack(std.ip *vector, byte *_Val)
	{
		uint last = (uint)*(int *)((nint)vector + 8);
		byte *target;
		if ((nuint)_Val < last && (uint)*(int *)((nint)vector + 4) <= (nuint)_Val)
		{
			nint offset = (nint)_Val - *(int *)((nint)vector + 4);
			if ((int)last == *(int *)((nint)vector + 12))
				cow(vector, 1);

			byte *source = (byte *)(offset + *(int *)((nint)vector + 4));
			target = (byte *)*(int *)((nint)vector + 8);
			if (target != null)
				*target = *source;
			*(int *)((nint)vector + 8) = *(int *)((nint)vector + 8) + 1;
		}
		else
		{
			if ((int)last == *(int *)((nint)vector + 12))
				cow(vector, 1);
			target = (byte *)*(int *)((nint)vector + 8);
			if (target != null)
				*target = *_Val;
			*(int *)((nint)vector + 8) = *(int *)((nint)vector + 8) + 1;
		}
	}

	/// <summary>
	/// Does nothing when no storage is held. After freeing the storage, it zeroes all three
	/// pointers, so a second call is a no-op.
	/// </summary>
	internal static void ByteVectorTidy(std.ip *vector)
	{
		if (*(int *)((nint)vector + 4) != 0)
		{
			efy((std._Container_base12 *)vector);
			delete((void *)*(int *)((nint)vector + 4));
			*(int *)((nint)vector + 4) = default;
			*(int *)((nint)vector + 8) = 0;
			*(int *)((nint)vector + 12) = default;
		}

	}

	internal static void ReleaseContainer(std.ix *container)
	{
		efz((std._Container_base12 *)container);
	}

	/// <summary>
	/// Grows by half the current capacity, but never below the requested count. Capacity 10 gives
	/// 15, so a request of 12 gets 15 while a request of 20 gets 20. If adding the half would
	/// overflow a uint, newCapacity becomes 0 and _Count is returned.
	/// </summary>
	internal static uint ByteVectorGrowTo(std.ip *vector, uint _Count)
	{
		uint capacity = (uint)(*(int *)((nint)vector + 12) - *(int *)((nint)vector + 4));
		uint half = capacity >> 1;
		uint newCapacity = uint.MaxValue - half < capacity
			? 0
			: half + capacity;
		return newCapacity < _Count ? _Count : newCapacity;
	}

	/// <summary>
	/// Runs efy, then frees the buffer at offset 0 and zeroes that pointer so it does not keep
	/// pointing at freed memory.
	/// </summary>
	internal static void FreeVectorStorage(std.iw *vector)
	{
		efy((std._Container_base12 *)vector);
		delete((void *)*(int *)vector);
		*(int *)vector = 0;
	}

	/// <summary>
	/// memmove copies the range [_First, _Last) correctly even when source and target overlap. The
	/// return value points one past the last byte written, so moving 4 bytes to P returns P + 4.
	/// </summary>
	internal static byte *ByteVectorMove(std.ip *vector, byte *_First, byte *_Last, byte *_Ptr)
	{
		uint count = (uint)(nint)((nint)_Last - (nint)_First);
		return (byte *)((nint)memmove((void *)_Ptr, (void *)_First, count) + (int)count);
	}

	/// <summary>
	/// Each button's window handle is read from offset 32. Its handle from the global data comes
	/// from offsets 16, 24, 28 or 36, which are slots that FreeCustomIcons passes to DestroyIcon. A
	/// null button is skipped, and a null pGlobalData makes the call do nothing.
	/// </summary>
	internal static void PutSoundButtonsBitmapsEx(GlobalDataCtx *pGlobalData, CImageButtonWithStyle *pPlay, CImageButtonWithStyle *pStop, CImageButtonWithStyle *pDelete, CImageButtonWithStyle *pRecord)
	{
		if (pGlobalData == null)
			return;
		if (pPlay != null)
			SendMessageW(*(int *)((nint)pPlay + 32U), 247, 1, *(int *)((nint)pGlobalData + 16U));
		if (pStop != null)
			SendMessageW(*(int *)((nint)pStop + 32U), 247, 1, *(int *)((nint)pGlobalData + 24U));
		if (pDelete != null)
			SendMessageW(*(int *)((nint)pDelete + 32U), 247, 1, *(int *)((nint)pGlobalData + 28U));
		if (pRecord != null)
			SendMessageW(*(int *)((nint)pRecord + 32U), 247, 1, *(int *)((nint)pGlobalData + 36U));
	}

	internal static void DestructStartRecordingWavDialog(CStartRecordingWavDialog *dialog)
	{
		enl((CDialog *)dialog);
	}

	/// <summary>
	/// Returns the fixed value 100 without reading pGlobalData.
	/// </summary>
	internal static uint ReadVolumeFromRegistry(GlobalDataCtx *pGlobalData)
	{
		return 100U;
	}

	/// <summary>
	/// If VerifyWaveFileFormat returns nonzero, that result is returned as is. Otherwise the source
	/// is converted into a temporary file, and a nonzero conversion result is returned with
	/// strDstWavFileName naming that file. On failure the temporary file is deleted and the name is
	/// passed to egq. dwWin32Error is overwritten only when GetLastError is nonzero, and the zero
	/// result is returned.
	/// </summary>
	internal static int AdjustWavFormat(ATL.br *strSrcWavFileName, ATL.br *strDstWavFileName, uint *dwWin32Error)
	{
		egq((ATL.ca *)strDstWavFileName);
		int result = VerifyWaveFileFormat(ecm((ATL.ca *)strSrcWavFileName), default, 1, 16000, 16);
		if (result == 0)
		{
			result = GetTempWavFileName(strDstWavFileName);
			if (result != 0)
			{
				result = ConvertWaveFile(ecm((ATL.ca *)strSrcWavFileName), ecm((ATL.ca *)strDstWavFileName), dwWin32Error, 1, 1, 16000, 16);
				if (result != 0)
					return result;
				DeleteFileW(ecm((ATL.ca *)strDstWavFileName));
			}

			egq((ATL.ca *)strDstWavFileName);
			uint lastError = GetLastError();
			if (lastError != 0)
				*(int *)dwWin32Error = (int)lastError;
		}

		return result;
	}

	/// <summary>
	/// Walks 11 handle slots from offset 16 to 56 in 4-byte steps. Each non-null handle is
	/// destroyed and zeroed, so a repeated call is harmless.
	/// </summary>
	internal static void FreeCustomIcons(GlobalDataCtx *pGlobalData)
	{
		if (pGlobalData == null)
			return;
		for (int offset = 16; offset <= 56; offset += 4)
		{
			uint icon = (uint)*(int *)((nint)pGlobalData + offset);
			if (icon != 0)
			{
				DestroyIcon(icon);
				*(int *)((nint)pGlobalData + offset) = default;
			}
		}
	}

	/// <summary>
	/// Ignores cursor and passes the int at offset 4 of the module state to enn.
	/// </summary>
	internal static void DestructWaitCursor(CWaitCursor *cursor)
	{
		enn(*(int *)((nint)AfxGetModuleState() + 4));
	}

	/// <summary>
	/// The input is measured with strlen, so it stops at the first zero byte. The output must hold
	/// two chars per input byte, and no terminator is written here. Each encrypted byte becomes two
	/// uppercase hex digits; for example, 0x3C gives '3' (3 + 48) and 'C' (12 + 55). If allocation
	/// fails, pOutputBuffer is left untouched.
	/// </summary>
	internal static void EncryptToHex(CCryptRC4 *crypt, sbyte *pInputBuffer, sbyte *pOutputBuffer)
	{
		int remaining = (int)strlen(pInputBuffer);
		sbyte *current;
		sbyte *encrypted = (sbyte *)ejo((uint)remaining);
		if (encrypted != null)
		{
			current = encrypted;
			RC4Crypt(crypt, (rc4_key_st *)((nint)crypt + 4), (uint)remaining, (byte *)pInputBuffer, (byte *)encrypted);
			if (remaining != 0)
				do
				{
					sbyte low;
					sbyte high = (sbyte)((*current >> 4) & 15);
					int lowDigit, highDigit;
					highDigit = high > 9 ? high + 55 : high + 48;
					*pOutputBuffer = (sbyte)highDigit;
					++pOutputBuffer;
					low = (sbyte)(*current & 15);
					lowDigit = low > 9 ? low + 55 : low + 48;
					*pOutputBuffer = (sbyte)lowDigit;
					++pOutputBuffer;
					++current;
					--remaining;
				}
				while (remaining != 0);
			delete((void *)encrypted);
		}
	}

	/// <summary>
	/// Reads strlen / 2 hex pairs, so an odd trailing char is ignored. Any char above '9' is
	/// decoded as a letter from 'A', so 'C' (67) gives 12. The decoded bytes go through the same
	/// RC4 routine, which works because RC4 is its own inverse. The key state must still match the
	/// state used when encrypting.
	/// </summary>
	internal static void DecryptFromHex(CCryptRC4 *crypt, sbyte *pInputBuffer, sbyte *pOutputBuffer)
	{
		sbyte *decoded;
		int length = (int)strlen(pInputBuffer) >>> 1;
		decoded = (sbyte *)ejo((uint)length);
		if (decoded != null)
		{
			sbyte lowChar, highChar;
			int remaining;
			sbyte *current = decoded;
			if (0 < length)
			{
				remaining = length;
				do
				{
					highChar = *pInputBuffer;
					int highValue = highChar > 57 ? highChar - 55 : highChar - 48;
					sbyte high = (sbyte)(highValue << 4);
					++pInputBuffer;
					lowChar = *pInputBuffer;
					int lowValue = lowChar > 57 ? lowChar - 55 : lowChar - 48;
					++pInputBuffer;
					*current = (sbyte)(high | (sbyte)lowValue);
					++current;
					--remaining;
				}
				while ((uint)remaining > 0);
			}

			RC4Crypt(crypt, (rc4_key_st *)((nint)crypt + 4), (uint)length, (byte *)decoded, (byte *)pOutputBuffer);
			delete((void *)decoded);
		}
	}

	/// <summary>
	/// This is the standard RC4 key schedule. State words are 4-byte uints starting at offset 8,
	/// and the counters x and y at offsets 0 and 4 are reset. keyIndex wraps only when it equals
	/// len, so the key repeats across the 256 steps, and len must be at least 1.
	/// </summary>
	internal static void RC4SetKey(CCryptRC4 *crypt, rc4_key_st *key, int len, byte *data)
	{
		uint *state = (uint *)((nint)key + 8);
		for (uint i = 0; i < 256; i++)
			state[i] = i;

		*(int *)key = 0;
		*(int *)((nint)key + 4) = 0;
		int keyIndex = 0;
		int j = 0;
		for (int i = 0; i < 256; i++)
		{
			uint value = state[i];
			j = (data[keyIndex] + (int)value + j) & 0xFF;
			++keyIndex;
			if (keyIndex == len)
				keyIndex = 0;
			state[i] = state[j];
			state[j] = value;
		}
	}

	/// <summary>
	/// x and y are loaded from the key and stored back at the end, so consecutive calls continue
	/// one keystream. Each input byte is read before its output byte is written, so indata and
	/// outdata may be the same buffer.
	/// </summary>
	internal static void RC4Crypt(CCryptRC4 *crypt, rc4_key_st *key, uint len, byte *indata, byte *outdata)
	{
		uint x = (uint)*(int *)key;
		uint y = (uint)*(int *)((nint)key + 4);
		uint *state = (uint *)((nint)key + 8);
		for (uint i = 0; i < len; i++)
		{
			x = (x + 1) & 0xFF;
			uint valueX = state[x];
			y = (valueX + y) & 0xFF;
			uint valueY = state[y];
			state[x] = valueY;
			state[y] = valueX;
			*outdata = (byte)(state[(valueY + valueX) & 0xFF] ^ *indata);
			++outdata;
			++indata;
		}

		*(int *)key = (int)x;
		*(int *)((nint)key + 4) = (int)y;
	}

	/// <summary>
	/// Reserves 1272 bytes, enough for the last field DoDataExchange touches at offset 1268. If cqj
	/// throws, the page and brp go to ___CxxCallUnwindDelDtor and the exception is rethrown. A null
	/// allocation returns null.
	/// </summary>
	internal static CObject *CreateStdVoicemailRedirectionPage()
	{
		CStdVoicemailRedirectionPage *page = (CStdVoicemailRedirectionPage *)@new(1272);
		CStdVoicemailRedirectionPage *result = null;
		try
		{
			if (page != null)
				result = cqj(page);
		}
		catch
		{
			___CxxCallUnwindDelDtor((delegate*<void *, void>)(&brp), (void *)page);
			throw;
		}
		return (CObject *)result;
	}

	internal static CRuntimeClass *GetStdVoicemailRedirectionPageRuntimeClass()
	{
		return efx();
	}

	/// <summary>
	/// Control members are spaced 116 bytes apart. The check-box values are ints at 1028, 1032 and
	/// 1268. As usual in MFC, DDX_Check copies those values to or from the dialog depending on the
	/// direction carried by pDX.
	/// </summary>
	internal static void StdVoicemailRedirectionPageDoDataExchange(CStdVoicemailRedirectionPage *page, CDataExchange *pDX)
	{
		DDX_Control(pDX, 6021, (CWnd *)((nint)page + 216U));
		DDX_Control(pDX, 6014, (CWnd *)((nint)page + 332U));
		DDX_Control(pDX, 6017, (CWnd *)((nint)page + 448U));
		DDX_Control(pDX, 6018, (CWnd *)((nint)page + 564U));
		DDX_Control(pDX, 6016, (CWnd *)((nint)page + 680U));
		DDX_Control(pDX, 6019, (CWnd *)((nint)page + 796U));
		DDX_Control(pDX, 6015, (CWnd *)((nint)page + 912U));
		DDX_Check(pDX, 6020, (int *)((nint)page + 1028U));
		DDX_Check(pDX, 6013, (int *)((nint)page + 1032U));
		DDX_Check(pDX, 7003, (int *)((nint)page + 1268U));
		DDX_Control(pDX, 7010, (CWnd *)((nint)page + 1036U));
		DDX_Control(pDX, 7011, (CWnd *)((nint)page + 1152U));
	}

	internal static AFX_MSGMAP *GetStdVoicemailRedirectionPageMessageMap(CStdVoicemailRedirectionPage *page)
	{
		return cqo();
	}
}
