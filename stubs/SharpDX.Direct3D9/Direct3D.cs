// Stand-in for the Direct3D 9 renderer: no drawing; keeps sizes and states.
// Direct3D lists one adapter per screen of this machine.
using System.Collections.Generic;
using System.Windows.Forms;

namespace SharpDX.Direct3D9
{
    public class Direct3D : ComObject
    {
        private readonly List<AdapterInformation> adapters = new List<AdapterInformation>();

        public Direct3D()
        {
            Screen[] screens = Screen.AllScreens;
            for (int i = 0; i < screens.Length; i++)
                adapters.Add(new AdapterInformation(i, screens[i]));
        }

        public List<AdapterInformation> Adapters { get { return adapters; } }
    }

    public class Direct3DEx : Direct3D
    {
    }

    public class AdapterInformation
    {
        internal AdapterInformation(int adapter, Screen screen)
        {
            Details = new AdapterDetails { Description = screen.DeviceName, DeviceId = adapter };
        }

        public AdapterDetails Details { get; private set; }
    }

    public class AdapterDetails
    {
        public string Description { get; set; }

        public int DeviceId { get; set; }
    }

    public struct DisplayMode
    {
        public int Width { get; set; }

        public int Height { get; set; }

        public int RefreshRate { get; set; }
    }
}
