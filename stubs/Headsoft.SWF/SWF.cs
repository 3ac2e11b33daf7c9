// Stand-in for the flash player engine: plays nothing and shows nothing.
using System;

namespace Headsoft
{
    public class SWF : IDisposable
    {
        // 0 means the engine started.
        public int Initialize()
        {
            return 0;
        }

        public void Dispose()
        {
        }
    }
}
