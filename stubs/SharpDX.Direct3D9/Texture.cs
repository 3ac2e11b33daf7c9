// Stand-in for Direct3D 9 textures and surfaces: hold no pixels; keep their sizes.
using System;

namespace SharpDX.Direct3D9
{
    public class Texture : ComObject
    {
        private readonly SurfaceDescription[] levels;

        public Texture(Device device, int width, int height, int levelCount, Usage usage, Format format, Pool pool)
        {
            int count = levelCount;
            if (count <= 0)
            {
                count = 1;
                for (int size = Math.Max(width, height); size > 1; size >>= 1)
                    count++;
            }
            levels = new SurfaceDescription[count];
            for (int i = 0; i < count; i++)
                levels[i] = new SurfaceDescription { Width = Math.Max(1, width >> i), Height = Math.Max(1, height >> i) };
        }

        // No resource is shared here: sharedHandle stays as it was.
        public Texture(Device device, int width, int height, int levelCount, Usage usage, Format format, Pool pool, ref IntPtr sharedHandle)
            : this(device, width, height, levelCount, usage, format, pool)
        {
        }

        public SurfaceDescription GetLevelDescription(int level)
        {
            return levels[level];
        }

        public Surface GetSurfaceLevel(int level)
        {
            return new Surface(levels[level]);
        }
    }

    public class Surface : ComObject
    {
        internal Surface(SurfaceDescription description)
        {
            Description = description;
        }

        public SurfaceDescription Description { get; private set; }
    }

    public struct SurfaceDescription
    {
        public int Width { get; set; }

        public int Height { get; set; }
    }

    public enum Format
    {
        A8R8G8B8 = 21,
        X8R8G8B8 = 22,
    }

    [Flags]
    public enum Usage
    {
        RenderTarget = 0x1,
        Dynamic = 0x200,
    }

    public enum Pool
    {
        Default = 0,
    }
}
