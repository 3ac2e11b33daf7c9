// Stand-in for the Direct3D 9 device: draws nothing; keeps its presentation parameters and scene state.
using System;
using System.Windows.Forms;

namespace SharpDX.Direct3D9
{
    public class Device : ComObject
    {
        private readonly int adapter;

        public Device(Direct3D direct3D, int adapter, DeviceType deviceType, IntPtr controlHandle, CreateFlags createFlags, params PresentParameters[] presentParameters)
        {
            this.adapter = adapter;
            PresentParameters = presentParameters.Length > 0 ? presentParameters[0] : new PresentParameters();
        }

        public PresentParameters PresentParameters { get; private set; }

        public bool InScene { get; private set; }

        // The mode of the screen the device's adapter stands for.
        public DisplayMode GetDisplayMode(int swapChain)
        {
            Screen[] screens = Screen.AllScreens;
            Screen screen = adapter >= 0 && adapter < screens.Length ? screens[adapter] : Screen.PrimaryScreen;
            return new DisplayMode { Width = screen.Bounds.Width, Height = screen.Bounds.Height };
        }

        public void BeginScene()
        {
            InScene = true;
        }

        public void EndScene()
        {
            InScene = false;
        }

        public void Present()
        {
        }

        public void Reset(params PresentParameters[] presentParameters)
        {
            if (presentParameters.Length > 0)
                PresentParameters = presentParameters[0];
        }

        public void StretchRectangle(Surface sourceSurface, Surface destSurface, TextureFilter filter)
        {
        }
    }

    public class DeviceEx : Device
    {
        public DeviceEx(Direct3DEx direct3D, int adapter, DeviceType deviceType, IntPtr controlHandle, CreateFlags createFlags, params PresentParameters[] presentParameters)
            : base(direct3D, adapter, deviceType, controlHandle, createFlags, presentParameters)
        {
        }
    }

    public class PresentParameters
    {
        public int BackBufferWidth { get; set; }

        public int BackBufferHeight { get; set; }

        public Format BackBufferFormat { get; set; }

        public int BackBufferCount { get; set; }

        public bool Windowed { get; set; }

        public SwapEffect SwapEffect { get; set; }

        public IntPtr DeviceWindowHandle { get; set; }

        public PresentInterval PresentationInterval { get; set; }
    }

    public enum DeviceType
    {
        Hardware = 1,
    }

    [Flags]
    public enum CreateFlags
    {
        Multithreaded = 0x4,
        HardwareVertexProcessing = 0x40,
    }

    public enum SwapEffect
    {
        Discard = 1,
    }

    [Flags]
    public enum PresentInterval
    {
        One = 1,
        Immediate = unchecked((int)0x80000000),
    }

    public enum TextureFilter
    {
        None = 0,
    }
}
