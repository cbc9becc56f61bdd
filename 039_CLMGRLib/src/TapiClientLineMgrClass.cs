/*
 * Exposes a creatable native COM object as a managed class whose every method is an extern stub.
 * The runtime forwards each call to the native object through the interfaces the class implements.
 * It converts BSTR and interface arguments and turns a failing HRESULT into an exception. The
 * class declares no fields, so any state behind these calls lives in the native object. User
 * registration returns uint ids of the same type that ReleaseUser takes.
 */
namespace CLMGRLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because of ComImport and the Guid, new TapiClientLineMgrClass() creates the native object by
    /// that class id through COM. ClassInterfaceType.None means no class interface is exposed, so
    /// members are reached through IClientLineMgr2 and TapiClientLineMgr.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport, Guid("F8E552B4-4C00-11D3-80BC-00105A653379")]
    public class TapiClientLineMgrClass : IClientLineMgr2, TapiClientLineMgr
    {
        /// <summary>
        /// ServerName goes out as a BSTR. The IClPBX that comes back is a runtime callable wrapper
        /// that keeps the native object alive until it is released or collected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Init([In, MarshalAs(UnmanagedType.BStr)] string ServerName, [Out, MarshalAs(UnmanagedType.Interface)] out IClPBX ppIClPbx);
        /// <summary>
        /// Takes no server name and returns two new wrappers at once, one IClPBX and one IClUser.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ReInit([Out, MarshalAs(UnmanagedType.Interface)] out IClPBX ppIClPbx, [Out, MarshalAs(UnmanagedType.Interface)] out IClUser ppIClUser);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetLineManagerType([Out] out SClLineManagerType pLineManagerType);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetTapiLineCount(out int piTapiLineCount);
        /// <summary>
        /// iTapiLine picks one entry. The name arrives as a BSTR that the marshaler converts to a
        /// managed string, and the id arrives as a plain uint.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetTapiLineInfo([In] int iTapiLine, [Out, MarshalAs(UnmanagedType.BStr)] out string psTapiLineName, out uint pTapiLineId);
        /// <summary>
        /// timeout is passed unchanged as a uint, and the native side sets its unit.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RegisterServiceWatchdog([In] uint timeout);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetTapiMSNCount(out int piTapiMsnCount);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetTapiMSN([In] int iMsnNo, [Out, MarshalAs(UnmanagedType.BStr)] out string psTapiMsn);
        /// <summary>
        /// pMaxUsers is ref, so the caller's value is copied in and the native side's value is
        /// copied back out. pszPBXUser is declared as a single string, pNumReturned carries a
        /// count, and pulUserId is a uint of the type ReleaseUser takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RegisterUser([In, MarshalAs(UnmanagedType.BStr)] string PbxUserName, [Out, MarshalAs(UnmanagedType.Interface)] out IClUser ppIClUser, [Out] out uint pulUserId, [In, Out] ref uint pMaxUsers, [Out, MarshalAs(UnmanagedType.BStr)] out string pszPBXUser, [Out] out uint pNumReturned);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RegisterSecondaryUser([In, MarshalAs(UnmanagedType.BStr)] string PbxUserName, [In, MarshalAs(UnmanagedType.BStr)] string NtUserName, [In, MarshalAs(UnmanagedType.BStr)] string NtPassword, [Out, MarshalAs(UnmanagedType.Interface)] out IClUser ppIClUser, [Out] out uint pulUserId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ReleaseUser([In] uint ulUserId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetLineCount(out int piLineCount);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetLine([In] int iLineNumber, [Out, MarshalAs(UnmanagedType.Interface)] out IClientLine2 ppIClientLine);
        /// <summary>
        /// iSizeOfArray tells the native side how many entries the caller has room for, while the
        /// declaration marshals the result as a single interface reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetAllLines([In] int iSizeOfArray, [Out, MarshalAs(UnmanagedType.Interface)] out IClientLine2 ppIClientLines);
        /// <summary>
        /// bAutoHookOff is a plain int passed as is, with no bool conversion. SelectLineByNumber
        /// takes the same flag with a line index instead of a line object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SelectLine([In, MarshalAs(UnmanagedType.Interface)] IClientLine2 pIClientLine, [In] int bAutoHookOff);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SelectLineByNumber([In] int LineNumber, [In] int bAutoHookOff);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetSelectedLine([Out, MarshalAs(UnmanagedType.Interface)] out IClientLine2 ppIClientLine, out int piLineNumber);
        /// <summary>
        /// As with GetAllLines, iSizeOfArray is a capacity passed in, and the declared output is
        /// one CLMgrLineStates value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetStates([In] int iSizeOfArray, [Out] out CLMgrLineStates piStates);
        /// <summary>
        /// hWnd and dwThreadId are both 32-bit uints. UnRegisterMessageTarget takes the same pair,
        /// so callers keep the values they registered with.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RegisterMessageTarget([In] uint hWnd, [In] uint dwThreadId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void UnRegisterMessageTarget([In] uint hWnd, [In] uint dwThreadId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetCapabilites([Out] out CLMgrCapabilities pCapabilities);
        /// <summary>
        /// bPlayLoop is a plain int flag, and iLoopInterval is an int whose unit the native side
        /// sets. dwVolume is a uint, the same type that the two wave-level setters take.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void PlaySoundFile([In] SClDataLocations Location, [In, MarshalAs(UnmanagedType.BStr)] string sFileName, [In] int bPlayLoop, [In] int iLoopInterval, [In] uint dwVolume);
        /// <summary>
        /// bSaveToConfiguration is an int flag passed as is. SetWaveEndpointRingingLevel has the
        /// same two parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetWaveEndpointLevel([In] uint dwVolume, [In] int bSaveToConfiguration);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetWaveEndpointRingingLevel([In] uint dwVolume, [In] int bSaveToConfiguration);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StopPlaySoundFile();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RecordSoundFile([In] SClDataLocations Location, [In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StopRecordSoundFile();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetVersion([Out] out CLMGRVERSIONINFO pdvi);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ReloadLocalSettings();
        /// <summary>
        /// SwitchWaveDevices takes two ints and GetWaveDevicesStates returns two, in the same
        /// order: microphone first, then speaker.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SwitchWaveDevices([In] int EnableMicro, [In] int EnableSpeaker);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetWaveDevicesStates(out int MicroEnabled, out int SpeakerEnabled);
        /// <summary>
        /// Has no return value and no out parameter, so the only outcome a caller sees is whether
        /// the call returns or throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void IsServerUp();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnableNotificationSounds([In] int bEnable);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetHandleHookEvents([In] int bEnable);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetGroupNotificationDetails([Out] out CLMgrGroupNotificationDetails pDetails);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void PickupGroupNotificationCall([In] int LineNumber);
        /// <summary>
        /// GetNamekeyStates takes a capacity the way GetStates does, while GetNamekeyState returns
        /// the state for a single name key index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetNamekeyStates([In] int iSizeOfArray, [Out] out CLMgrNameKeyStates piStates);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetNamekeyState([In] int iNameKey, [Out] out CLMgrNameKeyStates piState);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SendClientShutDownRequest();
    }
}
