using System.Collections;
using System.Runtime.InteropServices;

namespace VPinMAMELib
{
    // The interface IDs below, apart from _IControllerEvents and Game, are local values; the
    // server's type library holds the ones it answers to.
    [ComImport]
    [Guid("906D1297-EE21-4EB9-967A-8197AAF8F378")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IController
    {
        [DispId(1)] void Run(long hParentWnd = 0, int nMinVersion = 99);
        [DispId(2)] void Stop();
        [DispId(3)] void ShowOptsDialog(long hParentWnd = 0);
        [DispId(4)] void ShowAboutDialog(long hParentWnd = 0);
        [DispId(6)] bool get_Solenoid(int nSolenoid);
        [DispId(7)] bool get_Switch(int nSwitchNo);
        [DispId(7)] void set_Switch(int nSwitchNo, bool pVal);
        [DispId(23)] [return: MarshalAs(UnmanagedType.Struct)] object get_Machines([MarshalAs(UnmanagedType.BStr)] string sMachine = "");
        [DispId(25)] bool CheckROMS(int nShowOptions = 0, long hParentWnd = 0);
        [DispId(27)] int get_GIString(int nString);
        [DispId(32)] int get_Dip(int nNo);
        [DispId(32)] void set_Dip(int nNo, int pVal);
        [DispId(34)] int get_GetMech(int mechNo);
        [DispId(42)] void SetDisplayPosition(int x, int y, long hParentWindow = 0);
        [DispId(45)] int get_SolMask(int nLow);
        [DispId(45)] void set_SolMask(int nLow, int pVal);
        [DispId(46)] void ShowPathesDialog(long hParentWnd = 0);
        [DispId(49)] void set_Mech(int param, int p1);
        [DispId(53)] [return: MarshalAs(UnmanagedType.Struct)] object get_ChangedLEDs(int nHigh, int nLow, int nnHigh = 0, int nnLow = 0);
        [DispId(57)] [return: MarshalAs(UnmanagedType.Struct)] object GetWindowRect(long hWnd = 0);
        [DispId(58)] [return: MarshalAs(UnmanagedType.Struct)] object GetClientRect(long hWnd = 0);
        [DispId(61)] int get_DmdPixel(int x, int y);
        [DispId(62)] int get_updateDmdPixels(System.IntPtr buf, int width, int height);
        [DispId(63)] int get_ChangedLampsState(System.IntPtr buf);
        [DispId(64)] int get_LampsState(System.IntPtr buf);
        [DispId(65)] int get_ChangedSolenoidsState(System.IntPtr buf);
        [DispId(66)] int get_SolenoidsState(System.IntPtr buf);
        [DispId(67)] int get_ChangedGIsState(System.IntPtr buf);
        [DispId(71)] [return: MarshalAs(UnmanagedType.BStr)] string get_AudioDeviceDescription(int num);
        [DispId(72)] [return: MarshalAs(UnmanagedType.BStr)] string get_AudioDeviceModule(int num);
        [DispId(82)] int get_ChangedLEDsState(int nHigh, int nLow, int nnHigh, int nnLow, System.IntPtr buf);
    }

    [ComImport]
    [Guid("906D1297-EE21-4EB9-967A-8197AAF8F378")]
    [CoClass(typeof(ControllerClass))]
    public interface Controller : IController, _IControllerEvents_Event
    {
    }

    [ComImport]
    [Guid("2CE80EC7-AC05-4087-83E7-414DE4F0F545")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _IControllerEvents
    {
        [DispId(1)] void OnSolenoid(int solenoidNumber, int isActive);
        [DispId(2)] void OnStateChange(int state);
    }

    public delegate void _IControllerEvents_OnSolenoidEventHandler(int solenoidNumber, int isActive);
    public delegate void _IControllerEvents_OnStateChangeEventHandler(int state);

    // ControllerClass declares no events, so the event interface holds none.
    [ComEventInterface(typeof(_IControllerEvents), typeof(_IControllerEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IControllerEvents_Event
    {
    }

    internal sealed partial class _IControllerEvents_EventProvider
    {
        // Called by Dispose: disconnects every sink still advised and releases the connection point.
        private void Finalize()
        {
            lock (this)
            {
                try
                {
                    if (this.m_ConnectionPoint != null)
                    {
                        foreach (_IControllerEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                        {
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        }
                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                        this.m_ConnectionPoint = null;
                        this.m_aEventSinkHelpers = null;
                    }
                }
                catch (System.Exception)
                {
                }
            }
        }
    }

    [ComImport]
    [Guid("7DF11168-3F7E-49FF-940C-97E871959639")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IGame
    {
        [DispId(8)] int ShowInfoDlg(int nShowOptions = 0, long hParentWnd = 0);
    }

    [ComImport]
    [Guid("C74FF3E9-6DD8-46C7-AB08-A70584B988F4")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IGames
    {
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }

    [ComImport]
    [Guid("C74FF3E9-6DD8-46C7-AB08-A70584B988F4")]
    [CoClass(typeof(GamesClass))]
    public interface Games : IGames
    {
    }

    [ComImport]
    [Guid("EAEC354D-DED8-4EAD-BA45-F8089DE65B37")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IControllerSettings
    {
        [DispId(1)] void ShowSettingsDlg(long hParentWnd);
        [DispId(2)] void Clear();
    }

    [ComImport]
    [Guid("EAEC354D-DED8-4EAD-BA45-F8089DE65B37")]
    [CoClass(typeof(ControllerSettingsClass))]
    public interface ControllerSettings : IControllerSettings
    {
    }

    [ComImport]
    [Guid("1E228FEF-C76F-4824-A5ED-CBA3247F6219")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IGameSettings
    {
        [DispId(1)] void ShowSettingsDlg(long hParentWnd = 0);
        [DispId(2)] void Clear();
        [DispId(4)] void SetDisplayPosition([MarshalAs(UnmanagedType.Struct)] object newValX, [MarshalAs(UnmanagedType.Struct)] object newValY, long hWnd = 0);
    }

    [ComImport]
    [Guid("1E228FEF-C76F-4824-A5ED-CBA3247F6219")]
    [CoClass(typeof(GameSettingsClass))]
    public interface GameSettings : IGameSettings
    {
    }

    [ComImport]
    [Guid("CCC6954E-AEB5-4766-B71E-5D703F79C601")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IEnumGames
    {
        void Next(uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);
        void Skip(uint celt);
        void Reset();
        void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    [ComImport]
    [Guid("CCC6954E-AEB5-4766-B71E-5D703F79C601")]
    [CoClass(typeof(EnumGamesClass))]
    public interface EnumGames : IEnumGames
    {
    }

    [ComImport]
    [Guid("DD604147-C53E-48B4-B2FA-C30F7A297ACD")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IEnumRoms
    {
        void Next(uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);
        void Skip(uint celt);
        void Reset();
        void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    [ComImport]
    [Guid("DD604147-C53E-48B4-B2FA-C30F7A297ACD")]
    [CoClass(typeof(EnumRomsClass))]
    public interface EnumRoms : IEnumRoms
    {
    }

    [ComImport]
    [Guid("D9F8FF19-C3EF-4441-99E4-2E732F919A66")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IEnumWSHDlgCtrls
    {
        void Next(uint celt, [MarshalAs(UnmanagedType.Struct)] out object rgVar, out uint pCeltFetched);
        void Skip(uint celt);
        void Reset();
        void Clone([MarshalAs(UnmanagedType.IUnknown)] out object ppEnum);
    }

    [ComImport]
    [Guid("D9F8FF19-C3EF-4441-99E4-2E732F919A66")]
    [CoClass(typeof(EnumWSHDlgCtrlsClass))]
    public interface EnumWSHDlgCtrls : IEnumWSHDlgCtrls
    {
    }
}
