// Stand-in for the sample-grabber video player: opens files that exist but decodes nothing, so no sample
// is grabbed and the video size and duration are 0; keeps its open, play and position state.
using System;
using System.IO;

namespace NetVideoPlayer
{
    public class CaptureVideoPlayer : IDisposable
    {
        private const int E_FAIL = unchecked((int)0x80004005);

        private bool opened;
        private bool playing;
        private long position;

        public bool Open(string fileName, bool openFlag, bool withAudio)
        {
            InternalCleanup();
            opened = !string.IsNullOrEmpty(fileName) && File.Exists(fileName);
            return opened;
        }

        public bool Open24bit(string fileName, bool openFlag, bool withAudio)
        {
            return Open(fileName, openFlag, withAudio);
        }

        public int VideoWidth()
        {
            return 0;
        }

        public int VideoHeight()
        {
            return 0;
        }

        // 0 when a sample was grabbed; no sample is ever decoded here.
        public int GrabSample()
        {
            return E_FAIL;
        }

        public bool GrabSampleToDC(int hdc, int width = 0, int height = 0)
        {
            return false;
        }

        public bool GrabSampleToMemory(IntPtr buffer, int size)
        {
            return false;
        }

        public bool PlayWait()
        {
            playing = opened;
            return playing;
        }

        public void Pause()
        {
            playing = false;
        }

        public void StopWait()
        {
            playing = false;
            position = 0;
        }

        // Positions and durations are in 100-ns units.
        public bool SeekWait(long target)
        {
            if (!opened) return false;
            position = Math.Max(0, target);
            return true;
        }

        public void Seek(long target)
        {
            SeekWait(target);
        }

        public long GetCurrentPosition()
        {
            return position;
        }

        public long GetDuration()
        {
            return 0;
        }

        public double FPS()
        {
            return 0;
        }

        public void InternalCleanup()
        {
            opened = false;
            playing = false;
            position = 0;
        }

        public void ReleaseAllInterfacesFinal()
        {
            InternalCleanup();
        }

        public void Dispose()
        {
            InternalCleanup();
        }
    }
}
