// Stand-in for the DirectShow filter graph: renders files that exist but decodes nothing (no video size
// of its own, no duration; its Video Mixing Renderer 9 gets a nominal one); keeps its filters, its
// run/pause/stop state, position and volume.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace DirectShowLib
{
    public class FilterGraph : IFilterGraph2, IMediaControl, IMediaSeeking, IMediaPosition, IBasicAudio, IBasicVideo2
    {
        private const int S_OK = 0;
        private const int E_FAIL = unchecked((int)0x80004005);
        private const int E_INVALIDARG = unchecked((int)0x80070057);

        private readonly List<IBaseFilter> filters = new List<IBaseFilter>();
        private FilterState state = FilterState.Stopped;
        private string renderedFile;
        private long position;
        private int volume;

        public int AddFilter(IBaseFilter filter, string name)
        {
            if (filter == null) return E_INVALIDARG;
            filters.Add(filter);
            return S_OK;
        }

        public int RemoveFilter(IBaseFilter filter)
        {
            return filters.Remove(filter) ? S_OK : E_FAIL;
        }

        public int EnumFilters(out IEnumFilters enumFilters)
        {
            enumFilters = new FilterEnumerator(filters.ToArray());
            return S_OK;
        }

        public int RenderFile(string file, string playList)
        {
            if (string.IsNullOrEmpty(file) || !File.Exists(file)) return E_FAIL;
            renderedFile = file;
            foreach (IBaseFilter filter in filters)
                if (filter is VideoMixingRenderer9) ((VideoMixingRenderer9)filter).Connect();
            return S_OK;
        }

        public int Run()
        {
            if (renderedFile == null) return E_FAIL;
            state = FilterState.Running;
            return S_OK;
        }

        public int Pause()
        {
            if (renderedFile == null) return E_FAIL;
            state = FilterState.Paused;
            return S_OK;
        }

        public int Stop()
        {
            state = FilterState.Stopped;
            return S_OK;
        }

        public int GetState(int msTimeout, out FilterState filterState)
        {
            filterState = state;
            return S_OK;
        }

        // Nothing plays, so the position stays where it was set.
        public int SetPositions(long? current, AMSeekingSeekingFlags currentFlags, long? stop, AMSeekingSeekingFlags stopFlags)
        {
            if (current.HasValue && (currentFlags & AMSeekingSeekingFlags.AbsolutePositioning) != 0)
                position = Math.Max(0, current.Value);
            return S_OK;
        }

        public int GetCurrentPosition(out long current)
        {
            current = position;
            return S_OK;
        }

        public int SetRate(double rate)
        {
            return rate > 0 ? S_OK : E_INVALIDARG;
        }

        public int get_Duration(out double length)
        {
            length = 0;
            return S_OK;
        }

        // Hundredths of a decibel, -10000 (silence) to 0 (full).
        public int put_Volume(int lVolume)
        {
            if (lVolume < -10000 || lVolume > 0) return E_INVALIDARG;
            volume = lVolume;
            return S_OK;
        }

        public int get_Volume(out int plVolume)
        {
            plVolume = volume;
            return S_OK;
        }

        public int GetVideoSize(out int pWidth, out int pHeight)
        {
            pWidth = 0;
            pHeight = 0;
            return S_OK;
        }

        public int get_VideoWidth(out int pVideoWidth)
        {
            pVideoWidth = 0;
            return S_OK;
        }

        public int get_VideoHeight(out int pVideoHeight)
        {
            pVideoHeight = 0;
            return S_OK;
        }

        public int get_AvgTimePerFrame(out double pAvgTimePerFrame)
        {
            pAvgTimePerFrame = 0;
            return S_OK;
        }

        public int SetDestinationPosition(int left, int top, int width, int height)
        {
            return S_OK;
        }

        private class FilterEnumerator : IEnumFilters
        {
            private readonly IBaseFilter[] items;
            private int next;

            public FilterEnumerator(IBaseFilter[] items)
            {
                this.items = items;
            }

            // S_OK (0) when all cFilters were fetched, S_FALSE (1) when fewer were.
            public int Next(int cFilters, IBaseFilter[] ppFilter, IntPtr pcFetched)
            {
                int fetched = 0;
                while (fetched < cFilters && next < items.Length)
                    ppFilter[fetched++] = items[next++];
                if (pcFetched != IntPtr.Zero)
                    Marshal.WriteInt32(pcFetched, fetched);
                return fetched == cFilters ? S_OK : 1;
            }
        }
    }

    public interface IBaseFilter
    {
    }

    public interface IDMOWrapperFilter
    {
    }

    public interface IVideoWindow
    {
    }

    public interface IEnumFilters
    {
        int Next(int cFilters, IBaseFilter[] ppFilter, IntPtr pcFetched);
    }

    public interface IFilterGraph2
    {
        int AddFilter(IBaseFilter filter, string name);

        int RemoveFilter(IBaseFilter filter);

        int EnumFilters(out IEnumFilters enumFilters);

        int RenderFile(string file, string playList);
    }

    public interface IMediaControl
    {
        int Run();

        int Pause();

        int Stop();

        int GetState(int msTimeout, out FilterState filterState);
    }

    public interface IMediaSeeking
    {
        int SetPositions(long? current, AMSeekingSeekingFlags currentFlags, long? stop, AMSeekingSeekingFlags stopFlags);

        int GetCurrentPosition(out long current);

        int SetRate(double rate);
    }

    public interface IMediaPosition
    {
        int get_Duration(out double length);
    }

    public interface IBasicAudio
    {
        int put_Volume(int lVolume);

        int get_Volume(out int plVolume);
    }

    public interface IBasicVideo2
    {
        int GetVideoSize(out int pWidth, out int pHeight);

        int get_VideoWidth(out int pVideoWidth);

        int get_VideoHeight(out int pVideoHeight);

        int get_AvgTimePerFrame(out double pAvgTimePerFrame);

        int SetDestinationPosition(int left, int top, int width, int height);
    }

    public enum FilterState
    {
        Stopped = 0,
        Paused = 1,
        Running = 2,
    }

    [Flags]
    public enum AMSeekingSeekingFlags
    {
        NoPositioning = 0,
        AbsolutePositioning = 1,
    }

    public static class DsError
    {
        public static void ThrowExceptionForHR(int hr)
        {
            if (hr < 0)
                throw new COMException("The DirectShow call failed.", hr);
        }
    }

    public static class FilterCategory
    {
        public static readonly Guid LegacyAmFilterCategory = new Guid("57121bdb-3e00-4001-9377-f2b22caf7dcf");
    }

    public static class FilterHelper
    {
        // No DirectShow filters are registered on this machine, so none is found by name.
        public static IBaseFilter AddFilterByName(IFilterGraph2 graph, Guid category, string friendlyName)
        {
            return null;
        }
    }
}
