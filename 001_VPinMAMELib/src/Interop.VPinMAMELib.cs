/*
 * Declares managed views of a set of COM classes so .NET code can create them and call their
 * methods through the runtime's COM interop. Every class except the sink helper is marked
 * ComImport with a GUID, and its extern InternalCall members carry DispIds, so each call is
 * forwarded to the COM object rather than to a managed body. The controller class declares
 * _IControllerEvents as its event source, and the sink helper receives those callbacks and passes
 * them on to whatever delegates are stored in its fields. The enumerator classes and the games
 * collection expose COM-style iteration, and a custom marshaler adapts the collection's
 * GetEnumerator result to a .NET IEnumerator.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VPinMAMELib
{
    /// <summary>
    /// The CoClass attribute names GameClass as the class that implements this interface, and the
    /// dual and dispatchable flags allow calls through either the vtable or IDispatch.
    /// </summary>
    [Guid("7DF11168-3F7E-49FF-940C-97E871959639")]
    [CoClass         (typeof(GameClass))]
    [TypeLibType     (TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface Game : VPinMAMELib.IGame
    {
    }

    /// <summary>
    /// Receives controller events as an _IControllerEvents implementation and hands each one to the
    /// delegate stored for it; hidden from type-library browsing and given no automatic class
    /// interface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IControllerEvents_SinkHelper : _IControllerEvents
    {
        /// <summary>
        /// Public so that event wiring can assign and clear the handlers directly; a null field
        /// means that event is dropped.
        /// </summary>
        public _IControllerEvents_OnSolenoidEventHandler m_OnSolenoidDelegate;
        public _IControllerEvents_OnStateChangeEventHandler m_OnStateChangeDelegate;
        /// <summary>
        /// Starts at 0 in the constructor and is only stored here, never read by this class.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Forwards both arguments unchanged; the state is an int, not a bool, so any nonzero value
        /// reaches the handler as it arrived.
        /// </summary>
        public void OnSolenoid(int solenoidNumber, int isActive)
        {
            if (m_OnSolenoidDelegate != null)
            {
                m_OnSolenoidDelegate(solenoidNumber, isActive);
            }
        }

        /// <summary>
        /// Same null-checked forwarding as OnSolenoid, so a sink with no handler attached ignores
        /// the call without throwing.
        /// </summary>
        public void OnStateChange(int state)
        {
            if (m_OnStateChangeDelegate != null)
            {
                m_OnStateChangeDelegate(state);
            }
        }

        /// <summary>
        /// Internal, so only this assembly can build a sink; all three fields start cleared.
        /// </summary>
        internal _IControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnSolenoidDelegate = null;
            m_OnStateChangeDelegate = null;
        }
    }

    /// <summary>
    /// The ComSourceInterfaces string is a double-null-terminated list naming the event interface
    /// this class raises, which is what lets the sink helper be attached to it.
    /// </summary>
    [ComImport]
    [Guid("F389C8B7-144F-4C63-A2E3-246D168F9D39")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces("VPinMAMELib._IControllerEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ControllerClass : IController, Controller, _IControllerEvents_Event
    {
        /// <summary>
        /// Window handles are passed as 64-bit longs; ComAliasName only records the LONG_PTR alias
        /// and does not change marshaling, and the default 0 passes a null handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Run([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0, [In] int nMinVersion = 99);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Stop();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void ShowOptsDialog([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void ShowAboutDialog([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);

        /// <summary>
        /// Solenoid and switch accessors take plain ints; get_Switch and set_Switch share DispId 7
        /// because they are the get and put halves of one COM property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern bool get_Solenoid([In] int nSolenoid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern bool get_Switch([In] int nSwitchNo);

        /// <summary>
        /// Writing a switch goes through the property put with the same DispId as the read, so a
        /// reader and a writer of one switch number address the same COM property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void set_Switch([In] int nSwitchNo, [In] bool pVal);

        /// <summary>
        /// UnmanagedType.Struct on an object return marshals it as a VARIANT, so the caller
        /// receives whatever boxed value or array the COM side put there and must cast it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_Machines([In] [MarshalAs(UnmanagedType.BStr)] string sMachine = "");

        /// <summary>
        /// Both parameters default to 0, so a call with no arguments passes zero options and a null
        /// parent window.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern bool CheckROMS([In] int nShowOptions = 0, [In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(27)]
        public virtual extern int get_GIString(int nString);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern int get_Dip([In] int nNo);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void set_Dip([In] int nNo, [In] int pVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern int get_GetMech([In] int mechNo);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(42)]
        public virtual extern void SetDisplayPosition([In] int x, [In] int y, [In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWindow = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern int get_SolMask([In] int nLow);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern void set_SolMask([In] int nLow, [In] int pVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        public virtual extern void ShowPathesDialog([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(49)]
        public virtual extern void set_Mech([In] int param, [In] int p1);

        /// <summary>
        /// Returns a VARIANT like get_Machines; the two optional ints default to 0 when only the
        /// first pair is given.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_ChangedLEDs([In] int nHigh, [In] int nLow, [In] int nnHigh = 0, [In] int nnLow = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(57)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetWindowRect([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(58)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetClientRect([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(61)]
        public virtual extern int get_DmdPixel([In] int x, [In] int y);

        /// <summary>
        /// The buffer is passed as a raw pointer with no marshaling, so the caller owns that memory
        /// and must keep it allocated and large enough for the width and height given until the
        /// call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(62)]
        public virtual extern int get_updateDmdPixels([In] System.IntPtr buf, [In] int width, [In] int height);

        /// <summary>
        /// This and the following state accessors share one pattern: the caller supplies an
        /// unmanaged buffer for the COM side to fill and gets an int back; the caller is
        /// responsible for the buffer's size and lifetime.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(63)]
        public virtual extern int get_ChangedLampsState([In] System.IntPtr buf);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(64)]
        public virtual extern int get_LampsState([In] System.IntPtr buf);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(65)]
        public virtual extern int get_ChangedSolenoidsState([In] System.IntPtr buf);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(66)]
        public virtual extern int get_SolenoidsState([In] System.IntPtr buf);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(67)]
        public virtual extern int get_ChangedGIsState([In] System.IntPtr buf);

        /// <summary>
        /// Device text comes back as a BSTR that interop turns into a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(71)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_AudioDeviceDescription([In] int num);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(72)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_AudioDeviceModule([In] int num);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(82)]
        public virtual extern int get_ChangedLEDsState([In] int nHigh, [In] int nLow, [In] int nnHigh, [In] int nnLow, [In] System.IntPtr buf);
    }

    /// <summary>
    /// Settings objects expose only a dialog and a Clear call; ShowSettingsDlg here has no default,
    /// so a window handle must always be given.
    /// </summary>
    [ComImport]
    [Guid("DC6936CD-13BE-4091-98E3-071ACC38CCB8")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class ControllerSettingsClass : IControllerSettings, ControllerSettings
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void ShowSettingsDlg([ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Clear();
    }

    /// <summary>
    /// Next, Skip, Reset and Clone follow the COM enumerator pattern: Next hands back items through
    /// a VARIANT and reports through pCeltFetched how many were actually fetched, so a count below
    /// celt marks the end.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("D1FAB4A1-F9E6-4FEF-A02F-BD218EC5B792")]
    public class EnumGamesClass : IEnumGames, EnumGames
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        public virtual extern void Next([In] uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        public virtual extern void Skip([In] uint celt);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        public virtual extern void Reset();

        /// <summary>
        /// The clone is returned as a bare IUnknown object, and the caller must cast it to the
        /// enumerator interface it needs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        public virtual extern void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("EF1F6336-7983-4CC4-8FA2-1CE9EDFC964F")]
    public class EnumRomsClass : IEnumRoms, EnumRoms
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        public virtual extern void Next([In] uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        public virtual extern void Skip([In] uint celt);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        public virtual extern void Reset();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        public virtual extern void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    [ComImport]
    [Guid("587ED49F-B712-48C7-A580-61C25257EB3E")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public class EnumWSHDlgCtrlsClass : IEnumWSHDlgCtrls, EnumWSHDlgCtrls
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        public virtual extern void Next([In] uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        public virtual extern void Skip([In] uint celt);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        public virtual extern void Reset();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        public virtual extern void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    /// <summary>
    /// Exposes only the information dialog; its int return is passed back as the COM side produces
    /// it.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("75D6FFF0-21E5-4B71-90B4-59409A27297C")]
    public class GameClass : IGame, Game
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern int ShowInfoDlg([In] int nShowOptions = 0, [In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);
    }

    [ComImport]
    [Guid("B9AF5401-086E-4359-B998-8B5FA0510FBC")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class GameSettingsClass : IGameSettings, GameSettings
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void ShowSettingsDlg([In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hParentWnd = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Clear();

        /// <summary>
        /// Both coordinates are marshaled as VARIANTs, so any boxed value the COM side accepts can
        /// be passed, unlike the controller's int-only SetDisplayPosition.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void SetDisplayPosition([In] [MarshalAs(UnmanagedType.Struct)] object newValX, [In] [MarshalAs(UnmanagedType.Struct)] object newValY, [In] [ComAliasName("VPinMAMELib.LONG_PTR")] long hWnd = 0);
    }

    /// <summary>
    /// Adds IEnumerable to the COM interfaces so a games collection can be used directly in a
    /// foreach loop.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("B31AD191-C0C5-4E44-AF24-BD0459EDA52F")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    public class GamesClass : IGames, Games, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM dispatch ID for a collection's enumerator, and the custom
        /// marshaler wraps the returned COM enumerator as a .NET IEnumerator, so iteration goes
        /// through the runtime adapter rather than calling Next directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
    }
}
