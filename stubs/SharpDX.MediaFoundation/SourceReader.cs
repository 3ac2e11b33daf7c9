// Stand-in for the Media Foundation source reader: opens files that exist; finds no decodable stream,
// so media types carry no attributes.
using System;
using System.IO;

namespace SharpDX.MediaFoundation
{
    public class SourceReader : ComObject
    {
        public SourceReader(string url, MediaAttributes attributes)
        {
            Uri uri;
            string path = Uri.TryCreate(url, UriKind.Absolute, out uri) && uri.IsFile ? uri.LocalPath : url;
            if (!File.Exists(path))
                throw new FileNotFoundException("The media source was not found.", path);
        }

        public MediaType GetCurrentMediaType(SourceReaderIndex streamIndex)
        {
            return new MediaType();
        }
    }

    public class MediaAttributes : ComObject
    {
        // No stream was decoded, so no attribute is known.
        public object Get(Guid guidKey)
        {
            throw new System.Collections.Generic.KeyNotFoundException("The attribute was not found.");
        }
    }

    public class MediaType : MediaAttributes
    {
    }

    public class MediaAttributeKey
    {
        public MediaAttributeKey(Guid guid)
        {
            Guid = guid;
        }

        public Guid Guid { get; private set; }
    }

    public static class MediaTypeAttributeKeys
    {
        public static readonly MediaAttributeKey FrameSize = new MediaAttributeKey(new Guid("8b0fcd6f-2f5e-4b8c-9a39-52a4d9e3e6a1"));
        public static readonly MediaAttributeKey FrameRate = new MediaAttributeKey(new Guid("3b9e5a2d-7c41-4f0e-8d6b-19c0f7a2b4e3"));
        public static readonly MediaAttributeKey PixelAspectRatio = new MediaAttributeKey(new Guid("d5c6e9a1-0b7f-4a23-b8e4-6f1a2c3d4e5f"));
    }

    public enum SourceReaderIndex
    {
        FirstVideoStream = unchecked((int)0xFFFFFFFC),
    }
}
