// Stand-in for the Media Foundation media engine: opens files that exist, decodes no frames (zero size, no duration);
// its play and pause states change and are reported through the notify callback.
using System;
using System.IO;

namespace SharpDX.MediaFoundation
{
    public delegate void MediaEngineNotifyDelegate(MediaEngineEvent mediaEvent, long param1, int param2);

    public class MediaEngine : ComObject
    {
        // Shared by an engine and the extended views of it.
        internal class EngineState
        {
            public MediaEngineNotifyDelegate Callback;
            public string Source;
            public bool AutoPlay;
            public bool Muted;
            public double CurrentTime;
            public bool IsShutdown;
        }

        internal readonly EngineState State;

        public MediaEngine(MediaEngineClassFactory factory, MediaEngineAttributes attributes, MediaEngineCreateFlags createFlags, MediaEngineNotifyDelegate playbackCallback)
        {
            State = new EngineState { Callback = playbackCallback };
        }

        internal MediaEngine(EngineState state)
        {
            State = state;
        }

        public new T QueryInterface<T>() where T : ComObject
        {
            if (typeof(T).IsAssignableFrom(typeof(MediaEngineEx)))
                return (T)(ComObject)new MediaEngineEx(State);
            throw new InvalidCastException("The media engine does not implement " + typeof(T).Name + ".");
        }

        protected void Notify(MediaEngineEvent mediaEvent)
        {
            if (State.Callback != null)
                State.Callback(mediaEvent, 0, 0);
        }
    }

    public class MediaEngineEx : MediaEngine
    {
        internal MediaEngineEx(EngineState state) : base(state)
        {
        }

        public string Source
        {
            get { return State.Source; }
            set { State.Source = value; }
        }

        public bool AutoPlay
        {
            get { return State.AutoPlay; }
            set { State.AutoPlay = value; }
        }

        public bool Muted
        {
            get { return State.Muted; }
            set { State.Muted = value; }
        }

        public double CurrentTime
        {
            get { return State.CurrentTime; }
            set { State.CurrentTime = value; }
        }

        // Nothing is decoded, so the length is unknown.
        public double Duration { get { return 0.0; } }

        // Metadata and CanPlay follow for a local file that exists; anything else reports an error.
        public void Load()
        {
            ThrowIfShutdown();
            Uri uri;
            bool found = Uri.TryCreate(State.Source ?? "", UriKind.Absolute, out uri) && uri.IsFile && File.Exists(uri.LocalPath);
            if (!found)
            {
                Notify(MediaEngineEvent.Error);
                return;
            }
            Notify(MediaEngineEvent.LoadedMetadata);
            Notify(MediaEngineEvent.CanPlay);
            if (State.AutoPlay)
                Play();
        }

        public void Play()
        {
            ThrowIfShutdown();
            Notify(MediaEngineEvent.Play);
        }

        public void Pause()
        {
            ThrowIfShutdown();
            Notify(MediaEngineEvent.Pause);
        }

        public void GetNativeVideoSize(out int cx, out int cy)
        {
            cx = 0;
            cy = 0;
        }

        public void GetVideoAspectRatio(out int cx, out int cy)
        {
            cx = 0;
            cy = 0;
        }

        // No frame is ever decoded.
        public bool OnVideoStreamTick(out long pts)
        {
            pts = 0;
            return false;
        }

        public void TransferVideoFrame(ComObject dstSurface, Mathematics.Interop.RawRectangleF? srcRect, Rectangle dstRect, ColorBGRA? borderColor)
        {
            ThrowIfShutdown();
        }

        public void Shutdown()
        {
            State.IsShutdown = true;
        }

        private void ThrowIfShutdown()
        {
            if (State.IsShutdown)
                throw new ObjectDisposedException("MediaEngine", "The media engine was shut down.");
        }
    }

    public class MediaEngineClassFactory : ComObject
    {
    }

    public class MediaEngineAttributes
    {
        public MediaEngineAttributes(int initialSizeInBytes)
        {
        }

        public DXGIDeviceManager DxgiManager { get; set; }

        public int VideoOutputFormat { get; set; }
    }

    public class DXGIDeviceManager : ComObject
    {
    }

    [Flags]
    public enum MediaEngineCreateFlags
    {
        WaitForStableState = 0x2,
    }

    public enum MediaEngineEvent
    {
        Abort = 4,
        Error = 5,
        Play = 8,
        Pause = 9,
        LoadedMetadata = 10,
        CanPlay = 14,
        Ended = 19,
        FirstFrameReady = 1009,
        NotifyStableState = 1008,
    }
}
