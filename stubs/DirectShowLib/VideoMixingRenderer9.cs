// Stand-in for the DirectShow Video Mixing Renderer 9: shows nothing; when the graph renders a file that
// exists, it asks its allocator for surfaces of a nominal frame size (640x480, since nothing is decoded);
// keeps its mixing preferences.
using System;
using System.Drawing;

namespace DirectShowLib
{
    public class VideoMixingRenderer9 : IBaseFilter, IVMRFilterConfig9, IVMRMixerControl9, IVMRSurfaceAllocatorNotify9
    {
        private VMR9MixerPrefs mixingPrefs = VMR9MixerPrefs.RenderTargetRGB;
        private IVMRSurfaceAllocator9 allocator;

        public int SetRenderingMode(VMR9Mode renderingMode)
        {
            return 0;
        }

        public int SetNumberOfStreams(int maxStreams)
        {
            return 0;
        }

        public int GetMixingPrefs(out VMR9MixerPrefs prefs)
        {
            prefs = mixingPrefs;
            return 0;
        }

        public int SetMixingPrefs(VMR9MixerPrefs prefs)
        {
            mixingPrefs = prefs;
            return 0;
        }

        public int AdviseSurfaceAllocator(IntPtr userId, IVMRSurfaceAllocator9 surfaceAllocator)
        {
            allocator = surfaceAllocator;
            return 0;
        }

        // The video pin is connected: the allocator is told the frame size.
        internal void Connect()
        {
            if (allocator == null) return;
            VMR9AllocationInfo info = new VMR9AllocationInfo { dwWidth = 640, dwHeight = 480, szNativeSize = new Size(640, 480) };
            int buffers = 1;
            allocator.InitializeDevice(IntPtr.Zero, ref info, ref buffers);
        }
    }

    public struct VMR9AllocationInfo
    {
        public int dwWidth;
        public int dwHeight;
        public Size szNativeSize;
    }

    // The custom allocator-presenter that a renderless VMR9 draws through.
    public interface IVMRSurfaceAllocator9
    {
        int InitializeDevice(IntPtr userId, ref VMR9AllocationInfo allocInfo, ref int numBuffers);

        int AdviseNotify(IVMRSurfaceAllocatorNotify9 surfaceAllocatorNotify);
    }

    public interface IVMRFilterConfig9
    {
        int SetRenderingMode(VMR9Mode renderingMode);

        int SetNumberOfStreams(int maxStreams);
    }

    public interface IVMRMixerControl9
    {
        int GetMixingPrefs(out VMR9MixerPrefs prefs);

        int SetMixingPrefs(VMR9MixerPrefs prefs);
    }

    public interface IVMRSurfaceAllocatorNotify9
    {
        int AdviseSurfaceAllocator(IntPtr userId, IVMRSurfaceAllocator9 surfaceAllocator);
    }

    public enum VMR9Mode
    {
        Renderless = 4,
    }

    [Flags]
    public enum VMR9MixerPrefs
    {
        NoDecimation = 0x1,
        NonSquareMixing = 0x20,
        RenderTargetRGB = 0x100,
        RenderTargetYUV = 0x1000,
        RenderTargetMask = 0xff00,
    }
}
